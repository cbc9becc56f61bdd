' Computes picked rates for realtime conversation statistics, filtered by entry time stamp,
' conversation state, conversation type, skill and language, and limited to a lower and upper
' bound in milliseconds. The PickedRate overloads only supply defaults for the filters a caller
' leaves out and forward to getPickedRate. getPickedRate builds a CacheKeyWithBounds and looks it
' up in the shared PickedRateResults cache; on a miss it asks getResultData for the matching
' entries, computes the rate and stores it. The MaxPickedRate overloads forward to
' getMaxPickedRate with the same kind of defaults, using a lower bound of 0 and an upper bound of
' Integer.MaxValue when these are left out. Results are cached per key, so every overload that
' ends with the same seven values shares one cached result.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeConversationStatistics

#Region "PickedRate"


    ''' <summary>
    ''' Each PickedRate overload is a thin wrapper that fills the filters it does not take with
    ''' fixed values before calling getPickedRate: timeStamp Nothing, state Initialized, type
    ''' ConversationType.Undefined, and skill or language Nothing. Here the type goes in as
    ''' Undefined and the language as Nothing, so the key carries those values in their positions
    ''' next to the caller's time stamp, state, skill and bounds.
    ''' </summary>
    Public Function PickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language counterpart of the skill overload above, with skill passed as Nothing. Skill and
    ''' language have different parameter types, so the type of the third argument picks this
    ''' overload.
    ''' </summary>
    Public Function PickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Among the overloads that take both a time stamp and a state, this is the only one that
    ''' passes skill and language together; the type stays at Undefined.
    ''' </summary>
    Public Function PickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Adds an explicit conversation type. When a time stamp and state are given, no overload here
    ''' accepts type, skill and language at once, so on this path one of skill or language is always
    ''' Nothing.
    ''' </summary>
    Public Function PickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language counterpart of the overload above, with skill going in as Nothing.
    ''' </summary>
    Public Function PickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here on the state is not a parameter, and GeneralEnums.ConversationState.Initialized is
    ''' passed in its place. A call that passes Initialized explicitly through another overload
    ''' builds the same cache key, and gets the same cached value, as a call that leaves the state
    ''' out.
    ''' </summary>
    Public Function PickedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function PickedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language are all set, and only the state is defaulted to
    ''' Initialized.
    ''' </summary>
    Public Function PickedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Besides the state, only the type is defaulted, so the key becomes (timeStamp, Initialized,
    ''' Undefined, skill, language, lower, upper).
    ''' </summary>
    Public Function PickedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads without a time stamp pass Nothing. The parameter docs of getPickedRate describe
    ''' Nothing as the current entry rather than a specific one. The key then holds Nothing in that
    ''' slot, so these calls share cached results with each other but not with calls that name a
    ''' time stamp.
    ''' </summary>
    Public Function PickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The state is the only filter, and type, skill and language take their defaults. For example,
    ''' PickedRate(s, 0, 5000) builds the key (Nothing, s, Undefined, Nothing, Nothing, 0, 5000).
    ''' </summary>
    Public Function PickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type is the only filter; the state is supplied as Initialized and the time stamp as Nothing.
    ''' </summary>
    Public Function PickedRate(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill is the only filter. The resulting key is the same one produced by the
    ''' skill-and-language overload below when it is called with Nothing for the language, so the
    ''' two calls share a cache entry.
    ''' </summary>
    Public Function PickedRate(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language is the only filter, with skill passed as Nothing and the state as Initialized.
    ''' </summary>
    Public Function PickedRate(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type are set, and both skill and language are Nothing.
    ''' </summary>
    Public Function PickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and skill are set; the type is left at Undefined.
    ''' </summary>
    Public Function PickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function PickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language are set, and only the type falls back to Undefined.
    ''' </summary>
    Public Function PickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill are set; language is Nothing.
    ''' </summary>
    Public Function PickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function PickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The type and skill are set; the state is replaced by Initialized, as in every overload
    ''' without a state parameter.
    ''' </summary>
    Public Function PickedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function PickedRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language are set without a time stamp, so only the time stamp and state are
    ''' defaulted.
    ''' </summary>
    Public Function PickedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This last PickedRate overload sets skill and language and defaults everything else. It
    ''' yields the same key as the time-stamp overload with skill and language when that overload is
    ''' called with Nothing for the time stamp.
    ''' </summary>
    Public Function PickedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>Gets the current picked rate for specific or any statistics entry.</summary>
    ''' <param name="timeStamp">The creation time of a specific entry or null for the current entry.</param>
    ''' <param name="conversationState">The conversation state or null for an entry of any state.</param>
    ''' <param name="conversationType">The conversation type or null for an entry of any type.</param>
    ''' <param name="skill">The skill or null for an entry of any skill.</param>
    ''' <param name="language">The language or null for an entry of any language.</param>
    ''' <param name="lower">The lower boundary in milliseconds.</param>
    ''' <param name="upper">The upper boundary in milliseconds.</param>
    ''' <returns>The picked rate of conversations that where picked for the specified entry.</returns>
    Private Function getPickedRate(timeStamp As TimeStamp, conversationState As Global.VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        ' Key construction, lookup, computation and cache write all sit inside the Try, so any
        ' failure is logged and turned into a 0 return instead of reaching callers.
        Try
            Dim result As Double
            Dim statisticsEntries As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))

            ' The key holds all seven inputs, including lower and upper. The same filter asked
            ' with different bounds is therefore computed and cached separately; for example,
            ' bounds (0, 5000) and (0, 10000) make two cache entries.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' On a hit the stored value is returned as it is. Nothing in this method expires or
            ' refreshes a cached entry, so the value stays what it was when it was first computed
            ' for that key.
            If Not PickedRateResults.TryGetValue(key, result) Then
                ' getResultData receives the whole key, so the entries it returns are chosen from
                ' the key's time stamp, state, type, skill and language.
                statisticsEntries = getResultData(key)

                ' This guard keeps the denominator from being zero. With no matching entries the
                ' rate is 0, and that 0 is cached like any other result.
                If statisticsEntries.Count > 0 Then
                    ' Sums the Picked value that each entry's OutcomeHistogram reports between
                    ' lower and upper, then divides by the number of entries times
                    ' StatisticsConfiguration.EntryWidth. Example: three matching entries
                    ' reporting 4, 2 and 0, with an EntryWidth of 60, give 6 / (3 * 60) = 0.0333.
                    ' VB's / operator does floating-point division, so the result is not truncated
                    ' even when the operands are integers.
                    result = statisticsEntries.Sum(Function(entry) entry.Value.OutcomeHistogram.Picked(lower, upper)) / (statisticsEntries.Count * StatisticsConfiguration.EntryWidth)
                Else
                    result = 0
                End If

                ' AddOrUpdate is used instead of a plain add. If another caller stored a value for
                ' the same key between the lookup and this line, the update function replaces it
                ' with this result, so the last computation wins. Both values were computed from
                ' the same key.
                PickedRateResults.AddOrUpdate(key, result, Function(cacheKey, oldValue) result)
            End If

            Return result
        Catch ex As Exception
            ' Failures are only traced. The cache write is skipped, so the next call with the same
            ' key tries the computation again.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Reached only after an exception, and callers cannot tell this 0 from a real rate of 0.
        Return 0
    End Function

#Region "MaxPickedRate"

    ''' <summary>
    ''' The MaxPickedRate overloads mirror the PickedRate ones but call getMaxPickedRate. Overloads
    ''' without bounds pass lower 0 and upper Integer.MaxValue, which covers every non-negative
    ''' Integer. This overload takes every filter explicitly.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes no filters at all: time stamp Nothing, state Initialized, type Undefined, skill and
    ''' language Nothing, and the full bound range.
    ''' </summary>
    Public Function MaxPickedRate() As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp is given, and every other filter takes the defaults listed for the
    ''' parameterless overload.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState) As Double
        Return getMaxPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and type are set; skill and language are Nothing.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
        Return getMaxPickedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill) As Double
        Return getMaxPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language are set, with the type at Undefined.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getMaxPickedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language are set, with the state replaced by Initialized.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Without a time stamp, Nothing is passed for it while every other filter is explicit.
    ''' </summary>
    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter overloads follow. Each one is told apart only by its parameter type, so the
    ''' type of the argument decides which filter is applied.
    ''' </summary>
    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState) As Double
        Return getMaxPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal conversationType As ConversationType) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal skill As Struct_Skill) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
        Return getMaxPickedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill) As Double
        Return getMaxPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getMaxPickedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Last of the unbounded overloads: skill and language are set, and time stamp, state and type
    ''' are defaulted.
    ''' </summary>
    Public Function MaxPickedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads from here take only an upper bound and fix lower at 0. For example,
    ''' MaxPickedRate(ts, s, t, k, l, 5000) covers 0 to 5000.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The upper bound is the only argument, so every filter is at its default. It differs from the
    ''' parameterless overload only in the upper bound it passes on.
    ''' </summary>
    Public Function MaxPickedRate(ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and type with an upper bound; skill and language are Nothing.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper-bound variants without a time stamp pass Nothing for it and otherwise follow the same
    ''' defaulting as above.
    ''' </summary>
    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The state and an upper bound are set; type, skill and language are defaulted and lower is 0.
    ''' </summary>
    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Last upper-only overload: skill and language are set, the time stamp is Nothing, the state
    ''' is Initialized and the type is Undefined.
    ''' </summary>
    Public Function MaxPickedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here both bounds come from the caller and are passed through unchanged. With both
    ''' bounds, the only filter choices offered are this full form, no filters, or the time stamp
    ''' plus at most one other filter. Other combinations must use this overload with the defaults
    ''' written out.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both bounds and no filters. With two Integer arguments the first is the lower bound, unlike
    ''' the single-Integer overload, where it is the upper bound.
    ''' </summary>
    Public Function MaxPickedRate(ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxPickedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp with both bounds; state Initialized, type Undefined, skill and language Nothing.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and state with both bounds; the type is Undefined and skill and language are
    ''' Nothing.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and type with both bounds; the state is supplied as Initialized.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill with both bounds; language is Nothing, type is Undefined and state is
    ''' Initialized.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language with both bounds; skill is Nothing, and type and state take their
    ''' defaults.
    ''' </summary>
    Public Function MaxPickedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxPickedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
#End Region
#End Region
End Class
