' Computes a maximum transferred rate over statistics entries chosen by time stamp, conversation
' state, conversation type, skill, language and a lower/upper bound, and offers minimum
' counterparts with the same filters. Each public MaxTransferredRate overload fills the arguments
' it omits with constants and forwards to getMaxTransferredRate. Omitted time stamp, skill and
' language become Nothing, state becomes Initialized, type becomes Undefined and lower becomes 0.
' getMaxTransferredRate keys a cache on all seven values and computes from getResultData only on a
' miss. The MinTransferredRate overloads forward to getMinTransferredRate in the same way.
Imports System.Collections.Concurrent

Partial Public Class RealtimeConversationStatistics
    ''' <summary>
    ''' The overloads from here down to the full seven-argument form take only an upper bound, and
    ''' lower is fixed at 0. An omitted filter is filled with a constant instead of being dropped
    ''' from the key. For example, MaxTransferredRate(ts, state, skill, 5) builds the same cache key
    ''' as the full overload called with (ts, state, ConversationType.Undefined, skill, Nothing, 0,
    ''' 5), so the two calls share one cached result.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' This is the language form of the overload above, with skill passed as Nothing. Struct_Skill
    ''' and Struct_Language fill the same parameter position across these pairs, so the static type
    ''' of that argument picks the overload.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language both narrow the key here, while type stays Undefined. With upper 20 the
    ''' forwarded key is (ts, state, Undefined, skill, language, 0, 20).
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' From here on the caller also supplies the conversation type. Only one of skill or language
    ''' is given, and the other goes in as Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' This is the same shape as the overload above, with language given and skill passed as
    ''' Nothing, so both calls land on different keys even when every other argument matches.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' These time-stamped overloads omit state and pass GeneralEnums.ConversationState.Initialized
    ''' in its place. A caller that passes Initialized explicitly and one that leaves state out
    ''' therefore build the same key and get the same cached value.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Every filter except state comes from the caller. State is pinned to Initialized, so results
    ''' for other states need an overload that takes conversationState.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Neither state nor type is given here, so Initialized and Undefined are both filled in. Only
    ''' the time stamp, skill, language and upper bound vary between calls.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' The overloads from here to the full form take no time stamp and pass Nothing in that
    ''' position. Each combination of the remaining filters is computed and cached under a key with
    ''' Nothing as its first component.
    ''' </summary>
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Only state and upper are given. For state S and upper 3 the forwarded call is
    ''' getMaxTransferredRate(Nothing, S, Undefined, Nothing, Nothing, 0, 3).
    ''' </summary>
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' ConversationType and GeneralEnums.ConversationState are distinct enum types. That keeps this
    ''' overload apart from the one above, even though each takes one enum and one Int32.
    ''' </summary>
    Public Function MaxTransferredRate(conversationType As ConversationType, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill is the only filter here. Every other position gets its default, and lower stays 0.
    ''' </summary>
    Public Function MaxTransferredRate(skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' This mirrors the skill-only overload with language instead, and skill goes in as Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State and type are given together with no skill or language, so both struct parameters are
    ''' forwarded as Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type stays Undefined here, so this key differs from the one built by the overload that also
    ''' takes a conversation type.
    ''' </summary>
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill and language are supplied while type falls back to Undefined.
    ''' </summary>
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Of the two struct filters only skill is given. Language is Nothing, alongside the missing
    ''' time stamp.
    ''' </summary>
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State is filled with Initialized here, as in every overload that has no conversationState
    ''' parameter.
    ''' </summary>
    Public Function MaxTransferredRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxTransferredRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' This is the widest filter set without a time stamp or a state. Initialized and Nothing fill
    ''' those two positions.
    ''' </summary>
    Public Function MaxTransferredRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Only skill, language and the upper bound come from the caller. State and type take their
    ''' defaults.
    ''' </summary>
    Public Function MaxTransferredRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' This is the only overload that forwards all seven arguments unchanged. Every other
    ''' MaxTransferredRate overload is a narrower form of this call with constants in the omitted
    ''' positions. It is the one way to set a nonzero lower bound together with every filter.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The overloads from here down also accept a lower bound. This one fixes every filter to its
    ''' default, so MaxTransferredRate(2, 8) forwards (Nothing, Initialized, Undefined, Nothing,
    ''' Nothing, 2, 8). Because both bounds are in the key, (2, 8) and (0, 8) are cached as separate
    ''' results.
    ''' </summary>
    Public Function MaxTransferredRate(lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The time stamp is the only filter given. Lower and upper pass through as received, with no
    ''' check that lower is at most upper.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State and both bounds come from the caller, and type stays Undefined.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type is given and state is pinned to Initialized, next to the caller's time stamp and
    ''' bounds.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill plus bounds, with language forwarded as Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language plus bounds, with skill forwarded as Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type are both given, while skill and language are Nothing, along with the time
    ''' stamp and both bounds.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type falls back to Undefined while state and skill come from the caller.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except type is given. For example, (ts, S, skill, lang, 1, 4) forwards (ts, S,
    ''' Undefined, skill, lang, 1, 4).
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill is supplied and language is Nothing, with state, type and both bounds from the caller.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The bounded forms without conversationState pass Initialized, as the unbounded ones do.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' This is the same as the full overload except that state is pinned to Initialized.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type both take their defaults, while skill, language and the bounds pass through.
    ''' </summary>
    Public Function MaxTransferredRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The bounded overloads without a time stamp start here. They mirror the time-stamped ones
    ''' above, with Nothing in the first position.
    ''' </summary>
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Only state and the two bounds are given. All other positions are defaults.
    ''' </summary>
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only type and the bounds are given. Because Initialized fills the state, this key never
    ''' carries a caller-chosen state.
    ''' </summary>
    Public Function MaxTransferredRate(conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and the bounds are given, with everything else defaulted.
    ''' </summary>
    Public Function MaxTransferredRate(skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxTransferredRate(language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type are given together, with no struct filters and no time stamp.
    ''' </summary>
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language are given with a state, and type stays Undefined.
    ''' </summary>
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxTransferredRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type and skill are given with bounds. Language and the time stamp are Nothing, and state is
    ''' Initialized.
    ''' </summary>
    Public Function MaxTransferredRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxTransferredRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MaxTransferredRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' This is the narrowest bounded form that still has both struct filters. Defaults fill time
    ''' stamp, state and type.
    ''' </summary>
    Public Function MaxTransferredRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' This is the shared worker behind every MaxTransferredRate overload. It looks up
    ''' MaxTransferredRateResults with a key built from all seven arguments. On a miss it computes
    ''' the rate, stores it and returns it. Any exception is traced and turned into a 0 result that
    ''' is not stored. The same lower and upper go into the key and into
    ''' OutcomeHistogram.Transferred, so the cached value always matches the bounds in its key.
    ''' </summary>
    Private Function getMaxTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Try
            Dim cachedValue As Double
            ' The bounds are part of the key. The same filters with a different lower or upper
            ' miss the cache and get an entry of their own.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit the stored value is returned without calling getResultData again. Repeated
            ' calls with an equal key reuse the first result computed for it.
            If MaxTransferredRateResults.TryGetValue(key, cachedValue) = False Then
                ' The whole key, bounds included, is passed to getResultData. The lambda below
                ' reads each returned item as a pair whose Value has an OutcomeHistogram.
                Dim resultEntries = getResultData(key)
                ' An empty result skips both Max and the division, whose divisor would be 0 *
                ' EntryWidth. Neither operation ever sees an empty set.
                If resultEntries.Count > 0 Then
                    ' The largest transferred count within the bounds among the returned entries is divided by
                    ' the entry count times EntryWidth. The divisor grows with every entry, even
                    ' though only one entry supplies the numerator. Example: entries whose
                    ' counts are 4, 9 and 6, with EntryWidth 3, give 9 / (3 * 3) = 1.0.
                    ' VB's / does not truncate the way \ would, so integer operands still
                    ' give a fractional rate.
                    cachedValue = resultEntries.Max(Function(entry As KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) entry.Value.OutcomeHistogram.Transferred(lower, upper)) / (resultEntries.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' Zero is stored like any computed value, so an empty lookup is not repeated
                    ' for the same key.
                    cachedValue = 0
                End If
                ' The update delegate ignores its arguments and yields the value just computed. If
                ' another caller stored a value for this key after the TryGetValue miss, this one
                ' replaces it. VB's relaxed delegate conversion lets the parameterless lambda
                ' stand in for the two-argument Func.
                MaxTransferredRateResults.AddOrUpdate(key, cachedValue, New Func(Of CacheKeyWithBounds, Double, Double)(Function() cachedValue))
            End If
            ' At this point cachedValue holds either the hit from TryGetValue or the value just
            ' computed and stored.
            Return cachedValue
        Catch ex As Exception
            ' The exception is passed to the tracer as a one-element array and is not rethrown, so
            ' callers never see it.
            GeneralTrace.Trace.Error({ex})
        End Try
        ' Nothing converted to Double is 0.0, so a failure returns the same value as an empty
        ' result. The value is stored only after the computation succeeds. A failure while
        ' computing therefore leaves no entry behind, and the next call with that key tries again.
        Return Nothing
    End Function
    ''' <summary>
    ''' The Min overloads that take no bound pass 0 and Int32.MaxValue to getMinTransferredRate, the
    ''' full non-negative Int32 range. This first one forwards all five filters unchanged.
    ''' </summary>
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(timeStamp, conversationState, conversationType, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' With no arguments every filter takes its default, so the forwarded call is (Nothing,
    ''' Initialized, Undefined, Nothing, Nothing, 0, Int32.MaxValue).
    ''' </summary>
    Public Function MinTransferredRate() As Double
        Return getMinTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' The time stamp is the only filter given. State and type fall back to Initialized and
    ''' Undefined, as in the Max overloads.
    ''' </summary>
    Public Function MinTransferredRate(timeStamp As TimeStamp) As Double
        Return getMinTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' State is given and type stays Undefined. Skill and language are Nothing.
    ''' </summary>
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Double
        Return getMinTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getMinTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Skill is the only struct filter here, and language is forwarded as Nothing.
    ''' </summary>
    Public Function MinTransferredRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMinTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' State and type are given with no struct filters, and the bound spans 0 to Int32.MaxValue.
    ''' </summary>
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return getMinTransferredRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMinTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Type is the only default here, and skill and language both come from the caller.
    ''' </summary>
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMinTransferredRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' State is pinned to Initialized because this overload has no conversationState parameter.
    ''' </summary>
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMinTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Only the time stamp, skill and language come from the caller.
    ''' </summary>
    Public Function MinTransferredRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' The unbounded Min overloads without a time stamp start here, with Nothing in the first
    ''' position.
    ''' </summary>
    Public Function MinTransferredRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(Nothing, conversationState, conversationType, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Only state is given. For state S the call is getMinTransferredRate(Nothing, S, Undefined,
    ''' Nothing, Nothing, 0, Int32.MaxValue).
    ''' </summary>
    Public Function MinTransferredRate(conversationState As GeneralEnums.ConversationState) As Double
        Return getMinTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' ConversationType and ConversationState are different enum types, so this single-argument
    ''' overload does not clash with the one above.
    ''' </summary>
    Public Function MinTransferredRate(conversationType As ConversationType) As Double
        Return getMinTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMinTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' State and type are given, and both struct filters are Nothing.
    ''' </summary>
    Public Function MinTransferredRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return getMinTransferredRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMinTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language are given with a state, and type stays Undefined.
    ''' </summary>
    Public Function MinTransferredRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMinTransferredRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(Nothing, conversationState, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Type and skill are given. Language is Nothing and state is Initialized.
    ''' </summary>
    Public Function MinTransferredRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMinTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function MinTransferredRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' This is the narrowest Min form with both struct filters. Every other position is defaulted.
    ''' </summary>
    Public Function MinTransferredRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getMinTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' The Min overloads from here on take an upper bound but still fix lower at 0. None of the
    ''' MinTransferredRate overloads here accepts a lower bound. This one forwards all five filters
    ''' with the caller's upper.
    ''' </summary>
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return getMinTransferredRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Its single Int32 parameter keeps this overload apart from the parameterless form. It also
    ''' differs from the single-enum overloads, whose enum types are distinct from Int32.
    ''' </summary>
    Public Function MinTransferredRate(upper As Int32) As Double
        Return getMinTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The time stamp and upper bound are given, so the forwarded call is (ts, Initialized,
    ''' Undefined, Nothing, Nothing, 0, upper).
    ''' </summary>
    Public Function MinTransferredRate(timeStamp As TimeStamp, upper As Int32) As Double
        Return getMinTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State and upper are given, type is Undefined and lower stays 0.
    ''' </summary>
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Int32) As Double
        Return getMinTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type and upper are given with the time stamp, and state falls back to Initialized.
    ''' </summary>
    Public Function MinTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As Double
        Return getMinTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
End Class
