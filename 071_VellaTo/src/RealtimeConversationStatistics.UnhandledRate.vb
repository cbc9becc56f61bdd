' Computes unhandled rates from conversation statistics, filtered by time stamp, conversation
' state, conversation type, skill, language and a lower/upper bound pair, and caches each result.
' The public UnhandledRate overloads fill any filter they don't take with fixed defaults (Nothing,
' ConversationState.Initialized, ConversationType.Undefined, lower 0) and all call
' getUnhandledRate. getUnhandledRate looks the seven values up in UnhandledRateResults as one
' CacheKeyWithBounds. On a miss it averages the unhandled counts of the entries that getResultData
' returns and stores the result. The MaxUnhandledRate overloads apply the same defaults before
' calling getMaxUnhandledRate, passing 0 as the lower bound and either the caller's upper or
' Integer.MaxValue.
Imports System.Collections.Concurrent
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Attributes"

#End Region

#Region "properties"

#End Region

#Region "current UnhandledRate"

  ''' <summary>
  ''' Overloads in this region take only an upper bound and always pass 0 as lower and Nothing as
  ''' time stamp, so each shares its cache entry with the no-time-stamp overload further down that
  ''' is called with lower = 0. This is the only overload in the region that takes a conversation
  ''' state; the other four pass ConversationState.Initialized.
  ''' </summary>
  Public Function UnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getUnhandledRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' Language goes in as Nothing, so UnhandledRate(t, s, 10) builds the same key arguments as
  ''' UnhandledRate(t, s, 0, 10) and both read and fill one cached value.
  ''' </summary>
  Public Function UnhandledRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Skill goes in as Nothing; with upper = 10 the key arguments are (Nothing, Initialized,
  ''' conversationType, Nothing, language, 0, 10), the same as UnhandledRate(conversationType,
  ''' language, 0, 10).
  ''' </summary>
  Public Function UnhandledRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' Only the time stamp and lower bound are fixed here, so this matches
  ''' UnhandledRate(conversationType, skill, language, 0, upper) argument for argument.
  ''' </summary>
  Public Function UnhandledRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' ConversationType.Undefined is the value every overload without a type parameter passes, so a
  ''' caller who passes Undefined explicitly to another overload cannot be told apart from this one.
  ''' </summary>
  Public Function UnhandledRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
  End Function

#End Region

#Region "specific UnhandledRate"
  ''' <summary>
  ''' Forwards all seven values unchanged. Passing Nothing, ConversationState.Initialized,
  ''' ConversationType.Undefined or 0 here gives the same key as the shorter overload that defaults
  ''' that slot.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
  End Function
  ''' <summary>
  ''' Every filter slot takes its default, so the result varies only with lower, upper and what
  ''' getResultData returns for that key.
  ''' </summary>
  Public Function UnhandledRate(lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' The first of the overloads that take a time stamp. They pass it through as given, so a Nothing
  ''' time stamp here gives the same result as the matching overload without one.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' A state other than Initialized only reaches the key through overloads that take a
  ''' conversationState parameter, such as this one.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Conversation state is fixed at Initialized, so UnhandledRate(ts,
  ''' ConversationState.Initialized, type, lower, upper) yields the identical key.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Skill is the only filter besides time stamp and bounds; language goes in as Nothing.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Language is the only filter besides time stamp and bounds; skill goes in as Nothing.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' Skill and language both go in as Nothing while state and type come from the caller.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Type is fixed at Undefined and language at Nothing; this reaches the same key as the full
  ''' overload given those values.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Type is fixed at Undefined and skill at Nothing.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' Only the conversation type is defaulted here.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
  End Function
  ''' <summary>
  ''' Only language is defaulted here, as Nothing.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Only skill is defaulted here, as Nothing.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' State is fixed at Initialized and language at Nothing.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' State is fixed at Initialized and skill at Nothing.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' Only the state is defaulted here, to Initialized.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
  End Function
  ''' <summary>
  ''' State is fixed at Initialized and type at Undefined; skill, language and both bounds come from
  ''' the caller.
  ''' </summary>
  Public Function UnhandledRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' This block mirrors the time-stamped block above with Nothing as time stamp. Each overload here
  ''' therefore equals its counterpart there called with a Nothing time stamp.
  ''' </summary>
  Public Function UnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
  End Function
  ''' <summary>
  ''' State is the only filter; type, skill and language take their defaults.
  ''' </summary>
  Public Function UnhandledRate(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' With lower = 0 this reaches the same key as UnhandledRate(conversationType, Nothing-filled
  ''' defaults…) in the bounds-only family, since only the type differs from UnhandledRate(lower,
  ''' upper).
  ''' </summary>
  Public Function UnhandledRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Skill is the only filter; with lower = 0 it still differs from UnhandledRate(conversationType,
  ''' skill, upper), because that overload passes the caller's type instead of Undefined.
  ''' </summary>
  Public Function UnhandledRate(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Language is the only filter, with all other slots at their defaults.
  ''' </summary>
  Public Function UnhandledRate(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' Skill and language go in as Nothing.
  ''' </summary>
  Public Function UnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Type is fixed at Undefined and language at Nothing.
  ''' </summary>
  Public Function UnhandledRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Type is fixed at Undefined and skill at Nothing.
  ''' </summary>
  Public Function UnhandledRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' Only the time stamp and the type are defaulted.
  ''' </summary>
  Public Function UnhandledRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
  End Function
  ''' <summary>
  ''' Only the time stamp and language are defaulted.
  ''' </summary>
  Public Function UnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' Only the time stamp and skill are defaulted.
  ''' </summary>
  Public Function UnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' UnhandledRate(t, s, 0, upper) passes the same arguments as UnhandledRate(t, s, upper) above.
  ''' </summary>
  Public Function UnhandledRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' UnhandledRate(t, l, 0, upper) passes the same arguments as UnhandledRate(t, l, upper) above.
  ''' </summary>
  Public Function UnhandledRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' With lower = 0 this equals the four-argument overload UnhandledRate(conversationType, skill,
  ''' language, upper).
  ''' </summary>
  Public Function UnhandledRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
  End Function
  ''' <summary>
  ''' With lower = 0 this equals UnhandledRate(skill, language, upper).
  ''' </summary>
  Public Function UnhandledRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Every UnhandledRate overload ends here. The result is the summed unhandled count of the
  ''' matching entries divided by (entry count × StatisticsConfiguration.EntryWidth). It is served
  ''' from UnhandledRateResults after the first computation for a given key.
  ''' </summary>
  Private Function getUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Try
      ' ret is the ByRef target that TryGetValue writes into. On a hit it already holds the cached
      ' value when Return is reached.
      Dim ret = 0.0
      ' Both bounds are part of the key, so the same filters with a different lower or upper are
      ' cached apart. The bounds are also passed again to Unhandled below.
      Dim key = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
      ' On a hit, getResultData and the histograms are not touched at all. A stored value is
      ' returned as is for every later call with an equal key.
      If UnhandledRateResults.TryGetValue(key, ret) = False Then
        ' getResultData receives the whole key, bounds included. Its entries are key/value pairs
        ' whose Value carries an OutcomeHistogram.
        Dim RealtimeConversationStatisticsEntries = getResultData(key)
        ' Without this guard an empty set would make the divisor 0; VB's / on numbers then gives
        ' NaN rather than an exception.
        If RealtimeConversationStatisticsEntries.Count > 0 Then
          ' VB's / always divides in floating point, so integer sums don't truncate. For example,
          ' four entries whose Unhandled(lower, upper) return 2, 0, 5 and 1 sum to 8; with an
          ' EntryWidth of 10 the rate is 8 / (4 × 10) = 0.2.
          ret = RealtimeConversationStatisticsEntries.Sum(Function(e) e.Value.OutcomeHistogram.Unhandled(lower, upper)) / (RealtimeConversationStatisticsEntries.Count * StatisticsConfiguration.EntryWidth)
        Else
          ' An empty result gives 0, and this 0 is cached like any computed value.
          ret = 0
        End If
        ' Stores ret whether or not another caller added the key since the lookup. The update
        ' delegate ignores the existing value, so the last writer's rate is the one kept.
        UnhandledRateResults.AddOrUpdate(key, ret, Function(key1, entry) ret)
      End If
      Return ret
    Catch ex As Exception
      ' Any exception from building the key, getResultData, Unhandled or the cache is logged here
      ' and not rethrown. Nothing is cached in that case.
      GeneralTrace.Trace.Error(ex)
    End Try
    ' Reached only after a caught exception. A failure therefore returns the same 0.0 as an empty
    ' result, and the next call with that key tries again.
    Return 0.0
  End Function

#Region "MaxUnhandledRate"

#Region "current maxUnhandledRate"

  ''' <summary>
  ''' Overloads in this region pass 0 and Integer.MaxValue as bounds, the widest range an Integer
  ''' upper bound allows. Unlike the UnhandledRate "current" region, some of them also take a time
  ''' stamp, like this full-filter one.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' All filter slots take their defaults. This matches MaxUnhandledRate(Integer.MaxValue) from the
  ''' "specific" region argument for argument.
  ''' </summary>
  Public Function MaxUnhandledRate() As Double
    Return getMaxUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Only the time stamp is supplied; state, type, skill and language use the same defaults as the
  ''' UnhandledRate overloads.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State is passed through; type is Undefined, and skill and language are Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State is fixed at Initialized, so MaxUnhandledRate(ts, ConversationState.Initialized, type)
  ''' passes identical arguments.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Skill is the only filter besides the time stamp.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Language is the only filter besides the time stamp.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Skill and language go in as Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Type is fixed at Undefined and language at Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Type is fixed at Undefined and skill at Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Only the conversation type is defaulted.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Only language is defaulted.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Only skill is defaulted.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State is fixed at Initialized and language at Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State is fixed at Initialized and skill at Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Only the state is defaulted.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State and type take their defaults; skill and language come from the caller.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' From here on the overloads mirror the time-stamped ones with Nothing as time stamp. Each
  ''' equals its counterpart called with a Nothing time stamp.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State is the only filter.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationState As GeneralEnums.ConversationState) As Double
    Return getMaxUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Type is the only filter.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationType As ConversationType) As Double
    Return getMaxUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Skill is the only filter.
  ''' </summary>
  Public Function MaxUnhandledRate(skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMaxUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Language is the only filter.
  ''' </summary>
  Public Function MaxUnhandledRate(language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Skill and language go in as Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
    Return getMaxUnhandledRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Type is fixed at Undefined and language at Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMaxUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Type is fixed at Undefined and skill at Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Only the time stamp and type are defaulted.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Only the time stamp and language are defaulted.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMaxUnhandledRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Only the time stamp and skill are defaulted.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State is fixed at Initialized and language at Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMaxUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State is fixed at Initialized and skill at Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Only the time stamp and state are defaulted.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' State and type take their defaults along with the time stamp.
  ''' </summary>
  Public Function MaxUnhandledRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return getMaxUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

#End Region

#Region "specific maxUnhandledRate"
  ''' <summary>
  ''' In this region the caller picks upper while lower stays 0. MaxUnhandledRate(…,
  ''' Integer.MaxValue) therefore passes exactly what the same-filter overload without an upper
  ''' parameter passes.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' MaxUnhandledRate(Integer.MaxValue) and the parameterless MaxUnhandledRate() send identical
  ''' arguments to getMaxUnhandledRate.
  ''' </summary>
  Public Function MaxUnhandledRate(upper As Integer) As Double
    Return getMaxUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Only the time stamp and upper bound are supplied.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' State is passed through; type, skill and language default.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' State is fixed at Initialized; skill and language go in as Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Skill is the only filter besides time stamp and upper.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Language is the only filter besides time stamp and upper.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' Skill and language go in as Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Type is fixed at Undefined and language at Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Type is fixed at Undefined and skill at Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' Only the conversation type is defaulted.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' Only language is defaulted.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Only skill is defaulted.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' State is fixed at Initialized and language at Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' State is fixed at Initialized and skill at Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' Only the state is defaulted.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' State and type take their defaults.
  ''' </summary>
  Public Function MaxUnhandledRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getMaxUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' The no-time-stamp overloads with an upper bound start here; each passes Nothing as time stamp
  ''' and 0 as lower.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getMaxUnhandledRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
  End Function
  ''' <summary>
  ''' State and upper are the only inputs.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
    Return getMaxUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Type and upper are the only inputs.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationType As ConversationType, upper As Integer) As Double
    Return getMaxUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Skill and upper are the only inputs.
  ''' </summary>
  Public Function MaxUnhandledRate(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return getMaxUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Language and upper are the only inputs.
  ''' </summary>
  Public Function MaxUnhandledRate(language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return getMaxUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' Skill and language go in as Nothing.
  ''' </summary>
  Public Function MaxUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
    Return getMaxUnhandledRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Type is fixed at Undefined and language at Nothing. With upper = Integer.MaxValue this equals
  ''' MaxUnhandledRate(conversationState, skill).
  ''' </summary>
  Public Function MaxUnhandledRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return getMaxUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

#End Region

#End Region

#End Region

End Class
