' Answers two families of queries over conversation statistics, the average connected rate and the
' abandoned count, each through many public overloads that differ only in which filters the caller
' names. Every overload forwards to one private worker per family and fills each omitted filter
' with a fixed default: Nothing for timestamp, skill and language, Initialized for the
' conversation state, Undefined for the conversation type, and, for abandoned counts, 0 and
' Integer.MaxValue for the bounds. The average worker builds a bounded cache key from all seven
' values and returns the result stored in AverageConnectedRateResults when that key is present.
' Otherwise it fetches the matching entries through getResultData, derives the rate from each
' entry's outcome histogram and stores it. Because defaults are filled before the key is built, an
' overload that omits a filter and one that passes the default explicitly reach the same key.
Imports System.Collections.Concurrent
Imports wellevex.Messaging.MessageBase
Imports RentaRen
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Fields"

#End Region ' Fields

#Region "average connected rate"

  ''' <summary>
  ''' The overloads from here to the private worker differ only in which of timestamp, state, type,
  ''' skill and language the caller names. Lower and upper are required in every one and pass
  ''' through unchanged, so each bound pair gets its own cache entry. This form leaves the type at
  ''' Undefined, the same value every overload without a type parameter sends.
  ''' </summary>
  Public Function AverageConnectedRate(timeStamp As TimeStamp,
                                       conversationState As GeneralEnums.ConversationState,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(timeStamp, conversationState,
                                   ConversationType.Undefined,
                                   skill, language, lower, upper)
  End Function


  ''' <summary>
  ''' Skill is given and language is not, so language reaches the worker as Nothing, the default
  ''' value of its type. Its cached result is therefore keyed apart from any call that supplies a
  ''' language.
  ''' </summary>
  Public Function AverageConnectedRate(timeStamp As TimeStamp,
                                       conversationState As GeneralEnums.ConversationState,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(timeStamp, conversationState,
                                   conversationType,
                                   skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Mirror of the previous overload with language in place of skill. Skill is sent as Nothing, so
  ''' a result cached here never shares a key with a call that names a skill.
  ''' </summary>
  Public Function AverageConnectedRate(timeStamp As TimeStamp,
                                       conversationState As GeneralEnums.ConversationState,
                                       conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(timeStamp, conversationState,
                                   conversationType,
                                   Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' With no state parameter the worker receives Initialized. Example: this call and the timestamp,
  ''' state, type, skill overload called with Initialized build their keys from the same seven
  ''' values, because both send Nothing for language.
  ''' </summary>
  Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized,
                                   conversationType,
                                   skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Language counterpart of the previous form. Skill goes as Nothing and state as Initialized.
  ''' </summary>
  Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized,
                                   conversationType,
                                   Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Fixes the state at Initialized and passes type, skill and language through. With
  ''' ConversationType.Undefined as the type it sends exactly what the timestamp, skill, language
  ''' overload below sends.
  ''' </summary>
  Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized,
                                   conversationType, skill, language, lower, upper)
  End Function


  Public Function AverageConnectedRate(timeStamp As TimeStamp,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized,
                                   ConversationType.Undefined,
                                   skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Every overload from here to the worker takes no timestamp and sends Nothing for it, so its
  ''' results are cached under keys separate from any timestamped query. This form passes all four
  ''' other filters through.
  ''' </summary>
  Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Example: AverageConnectedRate(state, 0, 10) and AverageConnectedRate(state,
  ''' ConversationType.Undefined, 0, 10) send identical arguments to the worker and so share one
  ''' cache entry.
  ''' </summary>
  Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Only the type is supplied. A state-taking overload reaches this same entry only when it is
  ''' called with Initialized.
  ''' </summary>
  Public Function AverageConnectedRate(conversationType As ConversationType,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' The skill-only and language-only forms leave the other of the pair as Nothing. Skill and
  ''' language have distinct parameter types, so the compiler picks between these two by the
  ''' argument's type alone.
  ''' </summary>
  Public Function AverageConnectedRate(skill As GeneralDefinitions.Struct_Skill,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function AverageConnectedRate(language As GeneralDefinitions.Struct_Language,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' The state-plus-filter forms that follow keep whichever of type, skill and language the caller
  ''' omits at its default. Type falls back to Undefined, and skill and language fall back to
  ''' Nothing.
  ''' </summary>
  Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState,
                                       conversationType As ConversationType,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
  End Function


  Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' State, skill and language with type Undefined. Called with the same values, this gives the
  ''' same key as the state, type, skill, language form given ConversationType.Undefined.
  ''' </summary>
  Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
  End Function


  Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState,
                                       conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Type-taking forms without a state send Initialized for it. They differ from each other only in
  ''' whether skill, language or both are supplied.
  ''' </summary>
  Public Function AverageConnectedRate(conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function AverageConnectedRate(conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
  End Function

  Public Function AverageConnectedRate(conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Skill and language together, with state Initialized and type Undefined. It is the
  ''' timestamp-free counterpart of the timestamp, skill, language overload, and the two never share
  ''' a cache entry because their timestamps differ.
  ''' </summary>
  Public Function AverageConnectedRate(skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return getAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Shared worker for every AverageConnectedRate overload. It returns the stored rate for an exact
  ''' combination of filters and bounds, or computes and stores that rate on the first request. The
  ''' rate is the mean of the entries' Connected counts between lower and upper, divided again by
  ''' entry count times StatisticsConfiguration.EntryWidth. Any exception is traced and the function
  ''' returns Nothing, which for a Double is 0, so to a caller a failure looks the same as an empty
  ''' result.
  ''' </summary>
  Private Function getAverageConnectedRate(timeStamp As TimeStamp,
                                           conversationState As GeneralEnums.ConversationState,
                                           conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer, upper As Integer) As Double
    ' Lookup, computation and store sit in one Try, so a failure in getResultData, in Connected or
    ' in the cache write ends at the trace below.
    Try
      Dim average As Double
      ' All seven arguments, both bounds included, go into the key, so requests differing only in
      ' bounds are computed and cached separately. getResultData is handed this same key, so the
      ' filters it applies come from the key and not from the separate parameters.
      Dim cacheKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

      ' On a hit, TryGetValue writes the stored rate into average and the whole computation is
      ' skipped. Stored results include the 0 recorded for an empty data set, so an empty
      ' combination is not queried again either.
      If AverageConnectedRateResults.TryGetValue(cacheKey, average) = False Then
        ' Reached only on a cache miss. Each returned element must expose Value.OutcomeHistogram,
        ' because the rate is read from it below.
        Dim resultData = getResultData(cacheKey)

        ' The Count check guards two things: Enumerable.Average throws on an empty sequence, and
        ' the divisor below would be zero.
        If resultData.Count > 0 Then
          ' Worked example: three entries whose Connected(lower, upper) values are 6, 9 and 12
          ' average to 9, and with EntryWidth 5 the divisor is 3 * 5 = 15, giving 9 / 15 = 0.6.
          ' Six entries with the same average of 9 give 9 / 30 = 0.3, because the count appears in
          ' the divisor as well as in the mean.
          average = resultData.Average(Function(en) en.Value.OutcomeHistogram.Connected(lower, upper)) / (resultData.Count * StatisticsConfiguration.EntryWidth)
        Else
          ' An empty data set yields a rate of 0, which is stored in the cache like any other
          ' result.
          average = 0
        End If

        ' If another caller stored this key between the TryGetValue miss and this line,
        ' AddOrUpdate's update function replaces that value with this caller's average instead of
        ' failing. When two callers miss at once, both compute and the later write wins.
        AverageConnectedRateResults.AddOrUpdate(cacheKey, average, Function(k, v) average)
      End If

      Return average
    Catch ex As Exception
      ' The error is only traced and not rethrown, so control falls through to the return below.
      GeneralTrace.Trace.Error(ex)
    End Try
    ' Nothing converts to 0.0 for the Double return type. No cache entry is written on this path
    ' when the exception arose before AddOrUpdate, so the next call for the same key tries again.
    Return Nothing
  End Function

#End Region ' average connected rate

#Region "abandoned"

  ''' <summary>
  ''' Full-filter form of Abandoned without bounds. Like every overload in this region it sends 0 as
  ''' lower and Integer.MaxValue as upper, the whole non-negative Integer range.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp,
                            conversationState As GeneralEnums.ConversationState,
                            conversationType As ConversationType,
                            skill As GeneralDefinitions.Struct_Skill,
                            language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Parameterless form: every filter is at its default and the bounds span 0 to Integer.MaxValue.
  ''' It sends getAbandoned the same arguments as Abandoned(upper) called with Integer.MaxValue and
  ''' as Abandoned(lower, upper) called with 0 and Integer.MaxValue.
  ''' </summary>
  Public Function Abandoned() As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Timestamp-only form. The overloads that follow add one to three filters after the timestamp
  ''' and default the rest in the same way.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Integer
    Return getAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Two-filter forms after the timestamp are told apart only by the parameter types of their
  ''' second and third arguments, so each filter must be passed as its own type to reach the
  ''' intended overload.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
    Return getAbandoned(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Integer
    Return getAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State, skill and language with type Undefined. It matches the full-filter form called with
  ''' ConversationType.Undefined.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill,
                            language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
    Return getAbandoned(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
                            language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' From here the region repeats the same combinations without a timestamp, sending Nothing for
  ''' it. This form passes the four other filters through.
  ''' </summary>
  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Example: Abandoned(state) and Abandoned(state, ConversationType.Undefined) send identical
  ''' arguments to getAbandoned, because the type default here is Undefined.
  ''' </summary>
  Public Function Abandoned(conversationState As GeneralEnums.ConversationState) As Integer
    Return getAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(conversationType As ConversationType) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The skill-only and language-only forms are chosen by the argument's type, and the other of the
  ''' pair goes as Nothing.
  ''' </summary>
  Public Function Abandoned(skill As GeneralDefinitions.Struct_Skill) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
    Return getAbandoned(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Integer
    Return getAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State, type and one of skill or language. The omitted one of the pair goes as Nothing, with
  ''' bounds still 0 to Integer.MaxValue.
  ''' </summary>
  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
    Return getAbandoned(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function Abandoned(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Last unbounded form: skill and language with timestamp Nothing, state Initialized and type
  ''' Undefined.
  ''' </summary>
  Public Function Abandoned(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

#End Region ' abandoned

#Region "abandoned/upper"


  ''' <summary>
  ''' This region adds an upper bound to each unbounded combination and keeps the lower bound at 0.
  ''' Calling any of these with Integer.MaxValue sends the same arguments as the matching overload
  ''' in the previous region.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp,
                            conversationState As GeneralEnums.ConversationState,
                            conversationType As ConversationType,
                            skill As GeneralDefinitions.Struct_Skill,
                            language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' A single Integer argument is the upper bound, not the lower. Example: Abandoned(5) sends lower
  ''' 0 and upper 5. A caller needing a non-zero lower bound must use the two-Integer overload in
  ''' the boundaries region.
  ''' </summary>
  Public Function Abandoned(upper As Integer) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Example: Abandoned(ts, 30) sends lower 0 and upper 30, with state Initialized, type Undefined,
  ''' and skill and language Nothing.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp, upper As Integer) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' This form has the same shape as the timestamp, lower, upper overload in the boundaries region.
  ''' The compiler chooses between the two by the type of the second argument.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' State, skill and language with an upper bound, and the type at Undefined. With
  ''' Integer.MaxValue as upper it matches the unbounded form with the same filters.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill,
                            language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                            skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                            language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
  End Function


  ''' <summary>
  ''' Type, skill and language with an upper bound, and the state at Initialized.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
                            language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Timestamp-free forms with an upper bound follow, each sending Nothing as the timestamp and 0
  ''' as the lower bound.
  ''' </summary>
  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                            skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(Nothing, conversationState, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Example: Abandoned(state, 10) sends (Nothing, state, Undefined, Nothing, Nothing, 0, 10). The
  ''' state, type, upper form called with ConversationType.Undefined sends identical arguments.
  ''' </summary>
  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, upper As Integer) As Integer
    Return getAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  Public Function Abandoned(conversationType As ConversationType, upper As Integer) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Skill-only and language-only forms with an upper bound, chosen by the type of the first
  ''' argument. The other of the pair goes as Nothing.
  ''' </summary>
  Public Function Abandoned(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function Abandoned(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Integer
    Return getAbandoned(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
    Return getAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill,
                            language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' State and type plus either skill or language. The missing one of the pair is sent as Nothing,
  ''' and the lower bound stays 0.
  ''' </summary>
  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
    Return getAbandoned(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function Abandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                            language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
  End Function

  Public Function Abandoned(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
  End Function



  Public Function Abandoned(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
  End Function

  Public Function Abandoned(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
                            language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Last upper-bounded form: skill and language pass through with state Initialized, type
  ''' Undefined and lower 0.
  ''' </summary>
  Public Function Abandoned(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
  End Function

#End Region ' abandoned/upper

#Region "abandoned/boundaries"

  ''' <summary>
  ''' Unlike the earlier regions, these overloads pass both bounds through unchanged, so the caller
  ''' sets the lower bound too. Both reach getAbandoned unchecked, and their ordering and range are
  ''' left to it.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                            conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
                            language As GeneralDefinitions.Struct_Language,
                            lower As Integer, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState,
                        conversationType, skill, language,
                        lower, upper)
  End Function

  ''' <summary>
  ''' Two Integers mean lower then upper, whereas a single Integer means upper with lower fixed at
  ''' 0. Abandoned(0, Integer.MaxValue) sends the same arguments as the parameterless Abandoned().
  ''' </summary>
  Public Function Abandoned(lower As Integer, upper As Integer) As Integer
    Return getAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing,
                        lower, upper)
  End Function

  ''' <summary>
  ''' Timestamp with bounds only, all other filters at their defaults. Called with 0 and
  ''' Integer.MaxValue it matches the unbounded Abandoned(timeStamp).
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing,
                        lower, upper)
  End Function

  ''' <summary>
  ''' Timestamp and state with bounds. Type stays Undefined, and skill and language stay Nothing.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                            lower As Integer, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState,
                        ConversationType.Undefined, Nothing, Nothing,
                        lower, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationType As ConversationType,
                            lower As Integer, upper As Integer) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized,
                        conversationType, Nothing, Nothing,
                        lower, upper)
  End Function

  ''' <summary>
  ''' The skill and language forms here leave the other of the pair as Nothing and the type as
  ''' Undefined. The state is Initialized because no state parameter is taken.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill,
                            lower As Integer, upper As Integer) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized,
                        ConversationType.Undefined, skill, Nothing,
                        lower, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language,
                            lower As Integer, upper As Integer) As Integer
    Return getAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized,
                        ConversationType.Undefined, Nothing, language,
                        lower, upper)
  End Function

  ''' <summary>
  ''' State and type with bounds, while skill and language stay Nothing.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                            conversationType As ConversationType,
                            lower As Integer, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState,
                        conversationType, Nothing, Nothing,
                        lower, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                            skill As GeneralDefinitions.Struct_Skill,
                            lower As Integer, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState,
                        ConversationType.Undefined, skill, Nothing,
                        lower, upper)
  End Function

  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                            language As GeneralDefinitions.Struct_Language,
                            lower As Integer, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState,
                        ConversationType.Undefined, Nothing, language,
                        lower, upper)
  End Function

  ''' <summary>
  ''' Last bounded form: state, skill and language with both bounds and the type at Undefined.
  ''' Called with 0 and Integer.MaxValue it sends the same arguments as the unbounded timestamp,
  ''' state, skill, language form.
  ''' </summary>
  Public Function Abandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                            skill As GeneralDefinitions.Struct_Skill,
                            language As GeneralDefinitions.Struct_Language,
                            lower As Integer, upper As Integer) As Integer
    Return getAbandoned(timeStamp, conversationState,
                        ConversationType.Undefined, skill, language,
                        lower, upper)
  End Function

#End Region ' abandoned/boundaries

End Class
