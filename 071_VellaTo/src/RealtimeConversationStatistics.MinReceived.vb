' Finds the smallest received count among the statistics entries that match a set of optional
' filters, and forwards received-rate queries that use the same filters. Each public MinReceived
' and ReceivedRate overload fills in defaults for the filters it leaves out and passes all seven
' values to getMinReceived or getReceivedRate. getMinReceived packs the seven values into one
' CacheKeyWithBounds and looks it up in MinReceivedResults, a cache held by the rest of the class.
' On a miss it asks getResultData for the matching entries, takes the smallest
' OutcomeHistogram.Received(lower, upper), and stores that number under the key. Any error is
' traced and reported as 0.
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeConversationStatistics
    ''' <summary>
    ''' Filters on time stamp, state and type only. Skill and language are passed as Nothing, and
    ''' lower is 0, so the histogram range runs from 0 to the caller's upper. For example,
    ''' MinReceived(ts, state, type, 30) reaches getMinReceived as (ts, state, type, Nothing,
    ''' Nothing, 0, 30).
    ''' </summary>
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' When the caller gives no conversationType, ConversationType.Undefined is passed in its
    ''' place. This overload and the next few keep the caller's time stamp and state and vary only
    ''' which of type, skill and language are supplied.
    ''' </summary>
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language are both passed through, and the type defaults to Undefined. A call here
    ''' builds the same seven values as the all-arguments overload would build with Undefined and a
    ''' lower bound of 0.
    ''' </summary>
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Overloads without a conversationState argument pass ConversationState.Initialized. A call
    ''' that omits the state therefore reaches getMinReceived with exactly the same values as one
    ''' that passes Initialized explicitly, and both build a cache key from the same seven values.
    ''' </summary>
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinReceived(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Everything except the state is supplied here, so only ConversationState.Initialized and the
    ''' lower bound of 0 are filled in.
    ''' </summary>
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Overloads without a timeStamp pass Nothing for it. With the other four filters given, the
    ''' time stamp and the lower bound are the only values left at their defaults.
    ''' </summary>
    Public Overloads Function MinReceived(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' With only a state and an upper bound, every other argument is a default: type Undefined;
    ''' time stamp, skill and language Nothing; lower 0.
    ''' </summary>
    Public Overloads Function MinReceived(conversationState As ConversationState, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' These overloads are told apart only by parameter type, so the argument must be typed as
    ''' ConversationType to land here. MinReceived(5, 10) with two Integers binds to the (lower,
    ''' upper) overload instead, because that is the exact match.
    ''' </summary>
    Public Overloads Function MinReceived(conversationType As ConversationType, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Only the skill filter is set. The state falls back to Initialized, and the type to
    ''' Undefined, as in every overload that leaves them out.
    ''' </summary>
    Public Overloads Function MinReceived(skill As Struct_Skill, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function MinReceived(language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State and type together, without time stamp, skill or language. This overload and those that
    ''' follow without a time stamp repeat the filter sets above with Nothing in the first position.
    ''' </summary>
    Public Overloads Function MinReceived(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function MinReceived(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function MinReceived(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Three filters are given and the type is left at Undefined. For example, MinReceived(state,
    ''' skill, lang, 20) passes (Nothing, state, Undefined, skill, lang, 0, 20).
    ''' </summary>
    Public Overloads Function MinReceived(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Overloads Function MinReceived(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function MinReceived(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' No state is given, so Initialized is passed, and the time stamp is Nothing.
    ''' </summary>
    Public Overloads Function MinReceived(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function MinReceived(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    Public Overloads Function MinReceived(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language only; the remaining filters and the lower bound of 0 come from the shared
    ''' defaults.
    ''' </summary>
    Public Overloads Function MinReceived(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' The only MinReceived overload that takes every filter and both bounds, and it passes them
    ''' unchanged. Any other MinReceived call can be written through it. For example,
    ''' MinReceived(skill, 50) equals MinReceived(Nothing, ConversationState.Initialized,
    ''' ConversationType.Undefined, skill, Nothing, 0, 50).
    ''' </summary>
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Unfiltered minimum over a histogram range the caller chooses. Lower and upper go into both
    ''' the cache key and Received(lower, upper), so (0, 10) and (5, 10) are computed and cached
    ''' separately.
    ''' </summary>
    Public Overloads Function MinReceived(lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' From here on the overloads take an explicit lower bound instead of fixing it at 0. Apart
    ''' from that, each one has the same filter set as one of the upper-only overloads above.
    ''' </summary>
    Public Overloads Function MinReceived(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type with both bounds. Skill and language are Nothing, just as in the upper-only
    ''' overload with the same filters.
    ''' </summary>
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The type is omitted and defaults to Undefined; time stamp, state, skill, language and both
    ''' bounds come from the caller.
    ''' </summary>
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The state is omitted and defaults to Initialized; everything else, including both bounds, is
    ''' passed through.
    ''' </summary>
    Public Overloads Function MinReceived(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    Public Overloads Function MinReceived(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' No time stamp is given, so Nothing is passed; this is the lower-bound counterpart of the
    ''' four-filter overload that has no time stamp.
    ''' </summary>
    Public Overloads Function MinReceived(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The state and a bounded range, with all other filters at their defaults.
    ''' </summary>
    Public Overloads Function MinReceived(conversationState As ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type with both bounds. An Integer passed where the state belongs would bind to an
    ''' Integer overload rather than this one.
    ''' </summary>
    Public Overloads Function MinReceived(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type defaults to Undefined and time stamp to Nothing; the remaining values come from the
    ''' caller.
    ''' </summary>
    Public Overloads Function MinReceived(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Overloads Function MinReceived(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Without a state argument, Initialized is filled in, just as in the upper-only overloads.
    ''' </summary>
    Public Overloads Function MinReceived(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function MinReceived(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    Public Overloads Function MinReceived(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The last MinReceived overload: skill and language with both bounds, and all other filters at
    ''' their defaults.
    ''' </summary>
    Public Overloads Function MinReceived(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the smallest Received(lower, upper) value among the entries that getResultData
    ''' returns for the given filters. It returns 0 when no entry matches or when anything throws.
    ''' </summary>
    Private Function getMinReceived(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' The cache lookup, getResultData and the Min call all sit inside the Try, so any
        ' exception becomes a traced error and a return of 0 rather than reaching the caller.
        Try
            Dim Result As Integer
            ' The key holds all seven values, including both bounds, so results for different
            ' ranges or filters never share a slot in MinReceivedResults.
            Dim CacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit, TryGetValue fills Result and the stored minimum is returned without
            ' calling getResultData again. Later calls with the same key get this value for as
            ' long as the entry stays in the cache.
            If Not MinReceivedResults.TryGetValue(CacheKey, Result) Then
                ' getResultData receives the whole key, so the same seven values decide both which
                ' entries are read and where the answer is stored.
                Dim Data = getResultData(CacheKey)
                ' The Count check is needed because LINQ Min throws on an empty sequence of
                ' Integers. Without it, every query that matches no entry would end in the Catch,
                ' and its 0 would never be cached.
                If Data.Count > 0 Then
                    ' Each entry's OutcomeHistogram reports its Received count within
                    ' lower..upper, and the smallest one wins. For example, if three matching
                    ' entries report 4, 7 and 2 for Received(0, 10), Result is 2.
                    Result = Data.Min(Function(kvp As KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) kvp.Value.OutcomeHistogram.Received(lower, upper))
                Else
                    ' With no matching entries the result is 0. That is the same value as a real
                    ' minimum of 0 and as the error return, so a caller sees no difference between
                    ' the three cases.
                    Result = 0
                End If
                ' The update delegate ignores oldValue and returns Result. If another thread
                ' stored a value for the same key between the lookup and this line, that value is
                ' replaced. A 0 from an empty match is cached here just like a computed minimum.
                MinReceivedResults.AddOrUpdate(CacheKey, Result, Function(key As CacheKeyWithBounds, oldValue As Integer) Result)
            End If
            ' This is the only path that returns a computed or cached value; the Catch path falls
            ' through to the final return of 0.
            Return Result
        Catch ex As Exception
            ' A failed computation is logged and nothing is written to MinReceivedResults, so the
            ' next call with the same key tries getResultData again.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception, because the Try block always returns otherwise.
        Return 0
    End Function
    ''' <summary>
    ''' Takes all five filters but no bounds, and passes lower 0 and upper Integer.MaxValue, so the
    ''' whole histogram range from 0 upward is covered. The ReceivedRate overloads without an upper
    ''' argument all use this pair.
    ''' </summary>
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getReceivedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' No filters at all: time stamp, skill and language are Nothing, state is Initialized, type is
    ''' Undefined, and the range is 0..Integer.MaxValue.
    ''' </summary>
    Public Overloads Function ReceivedRate() As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the time stamp is supplied; the other filters and the full range are defaults.
    ''' </summary>
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and type are passed; skill and language are Nothing, and the range is
    ''' unbounded above.
    ''' </summary>
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getReceivedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
        Return getReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The time stamp, state, type and skill are passed through; the language is Nothing.
    ''' </summary>
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getReceivedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getReceivedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The state is omitted, so Initialized is passed; the other four filters come from the caller.
    ''' </summary>
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Without a time stamp, Nothing is passed in its place and the range is fixed at
    ''' 0..Integer.MaxValue.
    ''' </summary>
    Public Overloads Function ReceivedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getReceivedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' A single state argument; type, skill, language and time stamp all take their defaults.
    ''' </summary>
    Public Overloads Function ReceivedRate(conversationState As ConversationState) As Double
        Return getReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(conversationType As ConversationType) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(skill As Struct_Skill) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(language As Struct_Language) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type with no bounds; skill and language are Nothing.
    ''' </summary>
    Public Overloads Function ReceivedRate(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getReceivedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(conversationState As ConversationState, language As Struct_Language) As Double
        Return getReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getReceivedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getReceivedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and skill only; the state is Initialized and the time stamp is Nothing.
    ''' </summary>
    Public Overloads Function ReceivedRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(conversationType As ConversationType, language As Struct_Language) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function ReceivedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The last no-bounds overload: skill and language with every other filter at its default.
    ''' </summary>
    Public Overloads Function ReceivedRate(skill As Struct_Skill, language As Struct_Language) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here on the overloads take an upper bound, but no ReceivedRate overload takes a lower
    ''' bound, so lower is always 0. For example, ReceivedRate(ts, state, type, skill, lang, 60)
    ''' passes the range 0..60.
    ''' </summary>
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Because the single parameter is an Integer, an Integer argument binds here as an upper bound
    ''' and not to ReceivedRate(conversationState), which needs an argument of the enum type.
    ''' </summary>
    Public Overloads Function ReceivedRate(upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp and upper bound only; all other filters are defaults, and lower stays 0.
    ''' </summary>
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and type with an upper bound; skill and language are Nothing.
    ''' </summary>
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function ReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        ' Time stamp, state and language with an upper bound; the type is Undefined, the skill is
        ' Nothing, and lower is 0.
        Return getReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
End Class
