' Exposes the extremes of the pushed rate over the realtime conversation statistics through many
' overloads. Each overload fills the filters it does not take with fixed values (no time stamp,
' state Initialized, type Undefined, no skill, no language, lower bound 0) and forwards to a
' worker. For the maximum, getMaxPushedRate packs all seven arguments into a CacheKeyWithBounds
' and answers from MaxPushedRateResults when it can. On a miss it asks getResultData for the
' matching entries and divides the largest Pushed count in the range by the entry count times
' StatisticsConfiguration.EntryWidth, then stores the figure. The minimum overloads forward to
' getMinPushedRate in the same way, either over 0 to Integer.MaxValue or from 0 up to an upper
' bound the caller gives.
Imports System.Collections.Concurrent
Imports System.Linq

Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeConversationStatistics
#Region "MinPushedRate/MaxPushedRate cache"


  ''' <summary>
  ''' Takes no lower bound: Nothing passed to an Integer parameter is 0, so the range starts at 0
  ''' and the cache key matches a call that passes 0 explicitly. The time stamp is Nothing, skill is
  ''' Nothing, and the given conversationState is forwarded unchanged.
  ''' </summary>
  Public Function MaxPushedRate(ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, conversationState, conversationType, Nothing, language, Nothing, upper)
  End Function

  ''' <summary>
  ''' With no state argument the worker receives ConversationState.Initialized, not an open value,
  ''' so this call builds the same key, and shares the cached result, as an overload that names
  ''' Initialized explicitly.
  ''' </summary>
  Public Function MaxPushedRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, Nothing, upper)
  End Function

  ''' <summary>
  ''' Same defaults as the overload above, with a language instead of a skill; lower is 0 because
  ''' Nothing becomes the Integer default.
  ''' </summary>
  Public Function MaxPushedRate(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, Nothing, upper)
  End Function

  ''' <summary>
  ''' Both skill and language filter the result here, while state falls back to Initialized and the
  ''' time stamp to Nothing.
  ''' </summary>
  Public Function MaxPushedRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, Nothing, upper)
  End Function

  ''' <summary>
  ''' Neither state nor type is taken, so Initialized and ConversationType.Undefined enter the key
  ''' next to the given skill and language.
  ''' </summary>
  Public Function MaxPushedRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, Nothing, upper)
  End Function

  ''' <summary>
  '''Returns the max. Pushed Rate
  ''' </summary>
  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    ' The only MaxPushedRate overload that forwards every argument untouched; every other overload
    ' is this call with some arguments swapped for defaults, so a new filter has to be added to
    ' this signature and to the worker.
    Return getMaxPushedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Bounds only: with state Initialized, type Undefined and no time stamp, skill or language,
  ''' MaxPushedRate(0, Integer.MaxValue) asks for the widest range the key can express.
  ''' </summary>
  Public Function MaxPushedRate(ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Adds a time stamp to the bounds-only form; Nothing for the time stamp and a given time stamp
  ''' give different keys, so they are cached separately.
  ''' </summary>
  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' A state given here replaces the Initialized default; the type stays Undefined.
  ''' </summary>
  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' The type given here replaces Undefined while the state stays Initialized, so the result
  ''' depends on what getResultData does with Initialized in the key.
  ''' </summary>
  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' State and type are both taken from the caller here; skill and language are Nothing, so neither
  ''' narrows the data.
  ''' </summary>
  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' The caller gives everything except the conversation type, which is fixed to Undefined.
  ''' </summary>
  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' The caller gives everything except the state, which is fixed to Initialized.
  ''' </summary>
  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Same as the full overload but with no time stamp, so the key carries Nothing for it.
  ''' </summary>
  Public Function MaxPushedRate(ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' A conversationState enum argument binds here by exact type. A plain Integer as the first of
  ''' two Integer arguments goes to the lower/upper overload instead, because Integer to enum is a
  ''' narrowing conversion.
  ''' </summary>
  Public Function MaxPushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Type only: the state falls back to Initialized and the bounds come from the caller.
  ''' </summary>
  Public Function MaxPushedRate(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Differs from the full time-stamped variant only in passing Nothing for the time stamp.
  ''' </summary>
  Public Function MaxPushedRate(ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
  End Function

  Public Function MaxPushedRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Skill and language with bounds; state and type take their defaults, so this key equals the one
  ''' from the time-stamped form given a Nothing time stamp.
  ''' </summary>
  Public Function MaxPushedRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Computes the maximum pushed rate for one combination of filters and bounds and memoises it.
  ''' The key holds all seven arguments, so equal arguments always reach the same entry. A miss
  ''' reads the matching entries once and stores the result, and later calls return the stored value
  ''' without reading the entries again.
  ''' </summary>
  Private Function getMaxPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Any exception thrown while building the key, reading the entries or querying a histogram is
    ' caught below. The call then returns 0.0 and nothing is stored for that key.
    Try
      Dim maxPushedRateResult As Double
      ' lower and upper are part of the key, so the same filters with ranges 0–10 and 0–20 are two
      ' separate cache entries.
      Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
      ' A hit skips getResultData completely; the returned value is the one computed when the key
      ' was first missed or last written.
      If Not MaxPushedRateResults.TryGetValue(cacheKey, maxPushedRateResult) Then
        ' getResultData receives the whole key, bounds included, and its result is used both as
        ' the set of entries to scan and as the divisor's entry count.
        Dim resultData = getResultData(cacheKey)
        ' This guard matters because Enumerable.Max throws on an empty sequence of non-nullable
        ' values, and the divisor would be zero with no entries.
        If resultData.Count > 0 Then
          ' The largest single-entry Pushed count in [lower, upper] is divided by the total width
          ' of all entries, not by one entry's width. Example: three entries with counts 4, 9 and
          ' 6 and EntryWidth 10 give 9 / (3 × 10) = 0.3.
          maxPushedRateResult = CDbl(resultData.Max(Function(x) x.Value.OutcomeHistogram.Pushed(lower, upper))) / (resultData.Count * StatisticsConfiguration.EntryWidth)
        Else
          ' With no matching entries the rate is 0.0. It is stored like any other result, so later
          ' calls with this key return 0.0 from the cache.
          maxPushedRateResult = 0.0
        End If
        ' Another caller may have stored the same key between the miss and this line. The update
        ' function then returns this call's value, so the last writer's figure is the one kept.
        MaxPushedRateResults.AddOrUpdate(cacheKey, maxPushedRateResult, Function(oldkey, oldvalue) maxPushedRateResult)
      End If
      ' Reached on a hit and after a fresh computation alike; both paths return the value now held
      ' for the key.
      Return maxPushedRateResult
    Catch ex As Exception
      ' The exception is only traced and not rethrown, so callers cannot tell a failure from a
      ' real rate of 0.0.
      GeneralTrace.Trace.Error(ex)
    End Try
    ' Returned only when the Try block threw.
    Return 0.0
  End Function

  ''' <summary>
  ''' Minimum counterpart of the full overload. The bounds are fixed to 0 and Integer.MaxValue, so
  ''' the caller picks filters but not the range.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' No arguments: every filter is at its default and the range is 0 to Integer.MaxValue. It is
  ''' therefore the same request as MinPushedRate(Integer.MaxValue), whose Nothing lower bound is
  ''' also 0.
  ''' </summary>
  Public Function MinPushedRate() As Double
    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp only; the state goes in as Initialized and the type as Undefined, as in the maximum
  ''' overloads.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' A state given here replaces Initialized; the full range is kept.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState) As Double
    Return getMinPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type replaces Undefined while state stays Initialized and the range stays 0 to
  ''' Integer.MaxValue.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, conversationType As ConversationType) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
    Return getMinPushedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMinPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Everything except the type, which is fixed to Undefined, over the full range.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMinPushedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Everything except the state, which is fixed to Initialized, over the full range.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Full filters without a time stamp; Nothing is forwarded for it.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' A conversationState argument binds here by exact type, while an Integer argument binds to
  ''' MinPushedRate(upper); VB converts Integer to an enum only by narrowing, so the two do not
  ''' clash.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState) As Double
    Return getMinPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type only over the full range; the state is still sent as Initialized.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationType As ConversationType) As Double
    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
    Return getMinPushedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMinPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMinPushedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function MinPushedRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Skill and language over the full range with state and type at their defaults.
  ''' </summary>
  Public Function MinPushedRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Second family of minimum overloads: the caller sets the upper bound and the lower bound is
  ''' Nothing, which is 0 for Integer. Each call in this family equals the matching full-range call
  ''' when upper is Integer.MaxValue.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, conversationState, conversationType, skill, language, Nothing, upper)
  End Function

  ''' <summary>
  ''' Upper bound alone with every filter at its default; MinPushedRate(Integer.MaxValue) asks for
  ''' exactly what MinPushedRate() asks for.
  ''' </summary>
  Public Function MinPushedRate(ByVal upper As Integer) As Double
    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
  End Function

  ''' <summary>
  ''' Adds a time stamp to the upper-bound-only form.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
  End Function

  ''' <summary>
  ''' State and upper bound with a time stamp; the type stays Undefined.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, conversationType As ConversationType, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, Nothing, upper)
  End Function

  ''' <summary>
  ''' State and type from the caller, skill and language Nothing, range 0 to upper.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, conversationState, conversationType, skill, Nothing, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, conversationState, conversationType, Nothing, language, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, Nothing, upper)
  End Function

  ''' <summary>
  ''' Everything except the state, which is fixed to Initialized, with the range 0 to upper.
  ''' </summary>
  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMinPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, Nothing, upper)
  End Function

  ''' <summary>
  ''' Full filters without a time stamp and with the range 0 to upper.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMinPushedRate(Nothing, conversationState, conversationType, skill, language, Nothing, upper)
  End Function

  ''' <summary>
  ''' A conversationState followed by an Integer binds here. Two Integers instead go to no
  ''' MinPushedRate overload, because this family has no lower bound.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
    Return getMinPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
  End Function

  ''' <summary>
  ''' Type and upper bound; the state is sent as Initialized.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, Nothing, upper)
  End Function

  ''' <summary>
  ''' Skill and upper bound; type Undefined, state Initialized, no language.
  ''' </summary>
  Public Function MinPushedRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMinPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, Nothing, upper)
  End Function

  ''' <summary>
  ''' State and type with an upper bound; skill and language stay Nothing.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, ByVal upper As Integer) As Double
    Return getMinPushedRate(Nothing, conversationState, conversationType, Nothing, Nothing, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    Return getMinPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, Nothing, upper)
  End Function

  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMinPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, Nothing, upper)
  End Function

  ''' <summary>
  ''' State, skill and language with an upper bound; the type is fixed to Undefined and the lower
  ''' bound to 0.
  ''' </summary>
  Public Function MinPushedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    Return getMinPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, Nothing, upper)
  End Function

#End Region

End Class
