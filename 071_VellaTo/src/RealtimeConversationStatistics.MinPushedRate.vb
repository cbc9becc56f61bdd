' Computes minimum pushed rates over statistics entries selected by time stamp, conversation
' state, conversation type, skill and language, and offers average pushed rates through the same
' filter arguments. Each public overload fills the arguments it omits with fixed defaults (Nothing
' for time stamp, skill and language, Initialized for state, Undefined for type, 0 for the lower
' bound) and forwards to one private worker per statistic. getMinPushedRate builds a
' CacheKeyWithBounds from all seven values, answers from the shared MinPushedRateResults cache
' when it can, and otherwise computes from getResultData and stores the result there.
Imports System.Collections.Concurrent

Partial Public Class RealtimeConversationStatistics


#Region "Min Pushed Rate"

  ''' <summary>
  ''' Upper-bound-only form: lower is fixed at 0 and no time stamp or language is passed.
  ''' MinPushedRate(state, type, skill, 10) therefore builds the same cache key as the
  ''' seven-argument overload called with Nothing, state, type, skill, Nothing, 0, 10, and the two
  ''' calls share one cached result.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal upper As Integer) As Double

    ' Literal 0 as lower means Pushed is always asked for the range starting at 0 here; callers
    ' needing a nonzero lower bound must use an overload that takes lower explicitly.
    Return getMinPushedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Same as the skill variant above but with the language filter set and skill left as Nothing;
  ''' the key differs only in those two fields, so skill and language results are cached separately.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' With no conversationState argument the worker receives ConversationState.Initialized, so this
  ''' call and MinPushedRate(ConversationState.Initialized, type, skill, upper) produce identical
  ''' keys and hit the same cache entry.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationType As ConversationType,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' State defaults to Initialized and skill to Nothing; only type, language and the upper bound
  ''' come from the caller.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationType As ConversationType,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Skill and language are both kept together with the type; state is the Initialized default and
  ''' lower is 0.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationType As ConversationType,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Six forms in this group, this one included, accept an upper bound alone; this one fixes type
  ''' at ConversationType.Undefined, and a longer overload given Undefined explicitly reaches the
  ''' same cache entry.
  ''' </summary>
  Public Function MinPushedRate(ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Takes all seven values from the caller unchanged. lower and upper go both into the cache key
  ''' and into the Pushed call, so two calls that differ only in their bounds are computed and
  ''' cached separately.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Bounds-only form with every filter at its default. MinPushedRate(0, 5) and MinPushedRate(0,
  ''' 10) build keys that differ only in upper, so each is computed once and then served from the
  ''' cache.
  ''' </summary>
  Public Function MinPushedRate(ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' timeStamp is the only filter kept; passing Nothing for it yields exactly the arguments of
  ''' MinPushedRate(lower, upper) and so the same cached value.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Keeps time stamp and state; type stays Undefined and skill and language Nothing, so the key
  ''' records no type, skill or language selection beyond those defaults.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Keeps time stamp and type while state takes the Initialized default.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal conversationType As ConversationType,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp plus skill; state and type are the same defaults used by every overload that omits
  ''' them, so results line up with the skill-only overload when timeStamp is Nothing.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp plus language, mirroring the skill variant above with the skill field left as
  ''' Nothing.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' State and type are both caller-supplied here, so an explicit non-default state reaches the
  ''' worker only through this group of overloads that take conversationState.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Omits only the type, which becomes ConversationType.Undefined; all other filters and both
  ''' bounds come from the caller.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Omits only the language; because Nothing is placed in the language slot, this matches the full
  ''' overload called with Nothing for language.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Omits only the skill, passing Nothing in that slot.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal conversationType As ConversationType,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal conversationType As ConversationType,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Omits only the state, which becomes Initialized; with timeStamp Nothing this builds the same
  ''' key as MinPushedRate(type, skill, language, lower, upper).
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal conversationType As ConversationType,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Full filter set without a time stamp: Nothing is passed for it, so the key matches the
  ''' seven-argument form called with Nothing as its first argument.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer,
                                ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' ConversationState and ConversationType are different enum types, so this overload and the
  ''' type-only one below are chosen by the argument's enum type, not by position.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal conversationType As ConversationType,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' The second parameter is an Integer here but a Struct_Language in the upper-only overload
  ''' MinPushedRate(skill, language, upper), so the type of the second argument picks between the
  ''' two.
  ''' </summary>
  Public Function MinPushedRate(ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Caller-supplied state and type with both bounds; skill and language are left as Nothing.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' State, skill and language from the caller; type is forced to Undefined.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Differs from the three-argument MinPushedRate(type, skill, upper) only by taking lower
  ''' explicitly; with lower 0 both build the same key.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationType As ConversationType,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal conversationType As ConversationType,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
  End Function

  Public Function MinPushedRate(ByVal conversationType As ConversationType,
                                ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Skill and language with explicit bounds; with lower 0 this matches the upper-only
  ''' MinPushedRate(skill, language, upper).
  ''' </summary>
  Public Function MinPushedRate(ByVal skill As GeneralDefinitions.Struct_Skill,
                                ByVal language As GeneralDefinitions.Struct_Language,
                                ByVal lower As Integer, ByVal upper As Integer) As Double

    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Shared worker for every MinPushedRate overload. It returns the smallest Pushed count found
  ''' among the entries from getResultData, divided by the entry count times
  ''' StatisticsConfiguration.EntryWidth, and memoises that value in MinPushedRateResults under the
  ''' full seven-part key. It returns 0 when no entries match or when anything in the computation
  ''' throws.
  ''' </summary>
  Private Function getMinPushedRate(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As GeneralEnums.ConversationState,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal lower As Integer, ByVal upper As Integer) As Double

    Dim pushedRate As Double

    Try
      ' Starts at 0 before the lookup; TryGetValue writes through this ByRef argument, so on a
      ' cache hit the stored value replaces it and is what the method returns.
      pushedRate = 0

      Dim newMinPushedRate As Double

      ' Both bounds are part of the key, so results for different Pushed ranges with the same
      ' filters never overwrite each other.
      Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

      ' A hit returns the stored value without calling getResultData or walking any histogram;
      ' only a miss pays for the computation below.
      If MinPushedRateResults.TryGetValue(cacheKey, pushedRate) = False Then
        ' The key object is passed rather than the loose arguments, so the entries selected are
        ' driven by the same values that identify the cache slot being filled.
        Dim resultData = getResultData(cacheKey)

        ' Guarding on Count keeps the entry-count factor of the divisor nonzero and avoids calling
        ' Min over an empty collection.
        If resultData.Count > 0 Then
          ' Each element's OutcomeHistogram.Pushed(lower, upper) is evaluated, the smallest is
          ' taken, and it is divided by Count times EntryWidth. Example: three entries with Pushed
          ' counts 4, 6 and 9 and an EntryWidth of 10 give 4 / (3 * 10) = 0.1333.
          newMinPushedRate = resultData.Min(Function(x) x.Value.OutcomeHistogram.Pushed(lower, upper)) / CDbl(resultData.Count * StatisticsConfiguration.EntryWidth)
        Else
          ' No matching entries gives 0, and this zero is stored in the cache like any other
          ' result, so repeat calls with the same key return it without calling getResultData
          ' again.
          newMinPushedRate = 0
        End If
        ' The update function returns the freshly computed value, so if another caller stored a
        ' value for this key between the lookup and this line, that value is overwritten rather
        ' than kept.
        MinPushedRateResults.AddOrUpdate(cacheKey, newMinPushedRate, Function(k, v) newMinPushedRate)
        ' Returns the value just computed rather than re-reading the cache, so this call's result
        ' does not depend on later writes to the same key.
        pushedRate = newMinPushedRate
      End If

    Catch ex As Exception
      ' Failures are traced and reported as 0; because this path exits before AddOrUpdate, nothing
      ' is cached, and the next call with the same key tries the computation again.
      GeneralTrace.Trace.Error(ex)
      Return 0
    End Try

    ' Reached both on a cache hit and after a fresh computation; pushedRate holds the value for
    ' this key in either case.
    Return pushedRate

  End Function

#End Region

#Region "Average pushed Rate"

  ''' <summary>
  ''' Average overloads with no upper argument pass 0 and Integer.MaxValue, the widest bounds an
  ''' Integer can express; this form supplies all five filters itself.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' No filters at all: the worker receives Nothing for time stamp, skill and language, Initialized
  ''' for state, Undefined for type, and bounds 0 and Integer.MaxValue.
  ''' </summary>
  Public Function AveragePushedRate() As Double
    Return getAveragePushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Keeps only the time stamp; with Nothing passed it forwards exactly the same arguments as the
  ''' parameterless overload.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp and state from the caller; type, skill and language take the same defaults as in
  ''' the MinPushedRate overloads.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState) As Double
    Return getAveragePushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp and type; state falls back to Initialized.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp with both state and type; skill and language are Nothing.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
    Return getAveragePushedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getAveragePushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Everything except type, which is forced to ConversationType.Undefined.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Everything except language, which is passed as Nothing.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getAveragePushedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Everything except state, which becomes Initialized, so an explicit non-default state needs one
  ''' of the overloads that take conversationState.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Full filter set without a time stamp; Nothing is forwarded in its place, matching the
  ''' five-filter form called with Nothing first.
  ''' </summary>
  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' A single ConversationState argument selects this overload; an Integer argument instead selects
  ''' AveragePushedRate(upper) below, because an exact type match is preferred during overload
  ''' resolution.
  ''' </summary>
  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState) As Double
    Return getAveragePushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal conversationType As ConversationType) As Double
    Return getAveragePushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Skill only; the other filters are the defaults and the bounds are 0 and Integer.MaxValue.
  ''' </summary>
  Public Function AveragePushedRate(ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getAveragePushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State and type without time stamp, skill or language.
  ''' </summary>
  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
    Return getAveragePushedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getAveragePushedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State, skill and language; type becomes Undefined.
  ''' </summary>
  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getAveragePushedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type and skill with state defaulted to Initialized and language left as Nothing.
  ''' </summary>
  Public Function AveragePushedRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getAveragePushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function AveragePushedRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Skill and language only, with state Initialized, type Undefined and no time stamp.
  ''' </summary>
  Public Function AveragePushedRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getAveragePushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

#Region "with upper Bound"
  ''' <summary>
  ''' Upper-bound overloads keep lower fixed at 0 and let the caller cap the range; this one takes
  ''' all five filters plus the cap.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' A lone Integer lands here and not on the ConversationState overload.
  ''' AveragePushedRate(Integer.MaxValue) forwards exactly the same arguments as the parameterless
  ''' AveragePushedRate().
  ''' </summary>
  Public Function AveragePushedRate(ByVal upper As Integer) As Double
    Return getAveragePushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp plus cap; as with the overload above, passing Integer.MaxValue reproduces the
  ''' uncapped AveragePushedRate(timeStamp).
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp and state with a cap; type, skill and language stay at their defaults.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, state and type with a cap, leaving skill and language as Nothing.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' All filters but type, which is Undefined, with lower 0 and the given cap.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' All filters but state, which is Initialized, with the given cap.
  ''' </summary>
  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getAveragePushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Four filters and a cap with no time stamp; Nothing is forwarded for it.
  ''' </summary>
  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getAveragePushedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' State and cap only; the argument types differ from AveragePushedRate(conversationState,
  ''' conversationType), so the second argument's type decides which overload runs.
  ''' </summary>
  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
    Return getAveragePushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return getAveragePushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Skill and cap; the other filters are defaults and lower is 0.
  ''' </summary>
  Public Function AveragePushedRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getAveragePushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getAveragePushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' State and type with a cap, no time stamp, skill or language.
  ''' </summary>
  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return getAveragePushedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getAveragePushedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' State, language and a cap; type is Undefined and skill is Nothing, mirroring the uncapped
  ''' AveragePushedRate(conversationState, language), which it equals when upper is
  ''' Integer.MaxValue.
  ''' </summary>
  Public Function AveragePushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getAveragePushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
#End Region
#End Region

End Class
