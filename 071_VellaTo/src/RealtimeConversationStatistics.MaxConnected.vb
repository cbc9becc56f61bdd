' Computes, for a filter made of time stamp, conversation state, conversation type, skill and
' language, the largest value of OutcomeHistogram.Connected(lower, upper) over the statistics
' entries that getResultData returns for that filter. Every public MaxConnected overload fills the
' arguments it does not take with fixed values (Nothing for time stamp, skill and language,
' ConversationState.Initialized for state, ConversationType.Undefined for type) and forwards to
' getMaxConnected. getMaxConnected stores each answer in the shared MaxConnectedResults cache,
' keyed by all seven arguments, so a repeated call returns the stored value without reading the
' data again. The MinConnected overloads forward to getMinConnected in three groups: bounds 0 and
' Integer.MaxValue, bounds 0 and a caller upper, or both bounds from the caller.
Imports System.Collections.Concurrent
Imports GeneralTrace
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports StatisticsDefinitions
Imports VellaTo.LogEnums

Partial Public Class RealtimeConversationStatistics

    ''' <summary>
    ''' This overload and the next two are the MaxConnected forms that take a time stamp; every
    ''' later overload passes Nothing for it. Here state is fixed to ConversationState.Initialized
    ''' and skill is Nothing, so the call yields the same cache key as the seven-argument form with
    ''' those values.
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Same as the previous overload but with a skill. Struct_Skill and Struct_Language are
    ''' distinct parameter types, so this overload and the one without a skill resolve without
    ''' ambiguity.
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time-stamped form without a conversation type. ConversationType.Undefined is passed in its
    ''' place and becomes part of the cache key.
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The only MaxConnected overload that takes every filter value except the time stamp. Nothing
    ''' goes into the key for the time stamp, so its result is cached separately from any
    ''' time-stamped call with the same other arguments.
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State-only filter. Type becomes Undefined, and skill and language become Nothing; lower and
    ''' upper are still required, as in every MaxConnected overload.
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type-only filter. The state defaults to ConversationState.Initialized, the same default the
    ''' MinConnected overloads use.
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill-only filter with all other filter values at their defaults. Nothing is passed for the
    ''' time stamp and the language.
    ''' </summary>
    Public Function MaxConnected(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxConnected(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Explicit state and type. Skill and language are both Nothing.
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxConnected(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxConnected(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language without a type. This is the untimed counterpart of nothing among
    ''' the time-stamped MaxConnected overloads, because those all fix the state to Initialized.
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxConnected(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxConnected(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads from here to the end of the MaxConnected group keep the default state
    ''' Initialized and vary which of type, skill and language the caller supplies.
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxConnected(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxConnected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with both state and type at their defaults. The result is cached under
    ''' its own key, separate from the time-stamped overload that takes the same skill and language.
    ''' </summary>
    Public Function MaxConnected(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker for every MaxConnected overload. It returns the cached value for the seven
    ''' arguments when one exists. Otherwise it computes the maximum of Connected(lower, upper)
    ''' across the matching entries, stores that maximum, and returns it. It returns 0 when there
    ''' are no entries or when any step throws.
    ''' </summary>
    Private Function getMaxConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Try
            Dim result As Integer
            ' The key holds all seven arguments, bounds included. So MaxConnected(skill, 0, 10)
            ' and MaxConnected(skill, 0, 20) get separate cache entries, even though they read the
            ' same entries.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a cache hit, TryGetValue fills result and the whole computation is skipped. On a
            ' miss, result holds the Integer default until it is assigned below.
            If Not MaxConnectedResults.TryGetValue(key, result) Then
                ' getResultData receives the same key object that identifies the cache entry. This
                ' ties the data read and the value stored to identical arguments.
                Dim resultData As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = getResultData(key)
                ' This guard matters because Enumerable.Max with a non-nullable Integer selector
                ' throws InvalidOperationException on an empty sequence. Without the guard, an
                ' empty filter would drop into the Catch block and be logged as an error instead
                ' of yielding 0.
                If resultData.Count() > 0 Then
                    ' Each entry's histogram is asked for its Connected count between lower and
                    ' upper, and the largest count wins. For example, if three entries return 2, 5
                    ' and 3, result is 5.
                    result = resultData.Max(Function(item) item.Value.OutcomeHistogram.Connected(lower, upper))
                Else
                    ' An empty match yields 0, and that 0 is cached like any other result. Later
                    ' calls with the same arguments therefore return 0 without calling
                    ' getResultData.
                    result = 0
                End If
                ' If another caller stored a value for this key between the lookup and this line,
                ' the update delegate ignores that existing value and writes this call's result.
                ' Concurrent misses on one key therefore end with the last writer's value.
                MaxConnectedResults.AddOrUpdate(key, result, Function(existingKey, existingValue) result)
            End If
            ' The same variable serves both paths: a cache hit returns the value read by
            ' TryGetValue, and a miss returns the value just computed and stored.
            Return result
        Catch ex As Exception
            ' Any exception, whether from building the key, reading the data or evaluating a
            ' histogram, is logged through GeneralTrace.Trace.Error instead of reaching the
            ' caller.
            GeneralTrace.Trace.Error(ex)
            ' A failure returns 0, so callers cannot tell it apart from an empty match. If the
            ' exception happens before AddOrUpdate, nothing is cached, and the next call with the
            ' same arguments tries again.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The overloads from here to the no-argument form below leave the bounds at 0 and
    ''' Integer.MaxValue. Those bounds reach getMinConnected unchanged, so callers wanting the
    ''' widest range need not pass bounds. This form takes every filter value.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMinConnected(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The no-argument form uses every default: no time stamp, state Initialized, type Undefined,
    ''' no skill, no language, and bounds 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinConnected() As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp only. All other filter values take the same defaults as the no-argument form.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and state. The time-stamped MinConnected overloads, unlike the MaxConnected ones,
    ''' also accept an explicit state.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState) As Integer
        Return getMinConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp with a skill. The language stays Nothing, and the state and type keep their
    ''' defaults.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getMinConnected(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Integer
        Return getMinConnected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Integer
        Return getMinConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language, with the type passed as ConversationType.Undefined.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMinConnected(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getMinConnected(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getMinConnected(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language, with the state at its default, Initialized.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter value except the time stamp, which is passed as Nothing, with the widest
    ''' bounds.
    ''' </summary>
    Public Function MinConnected(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMinConnected(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Passing an enum value binds here rather than to MinConnected(upper As Integer) below,
    ''' because the argument type matches this parameter exactly.
    ''' </summary>
    Public Function MinConnected(conversationState As ConversationState) As Integer
        Return getMinConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(conversationType As ConversationType) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(skill As Struct_Skill) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(language As Struct_Language) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type only; skill and language are Nothing. The untimed overloads that follow
    ''' mirror the time-stamped set above.
    ''' </summary>
    Public Function MinConnected(conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getMinConnected(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(conversationState As ConversationState, skill As Struct_Skill) As Integer
        Return getMinConnected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(conversationState As ConversationState, language As Struct_Language) As Integer
        Return getMinConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMinConnected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getMinConnected(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getMinConnected(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here to the end of the default-bounds group, the state stays Initialized and the caller
    ''' chooses among type, skill and language.
    ''' </summary>
    Public Function MinConnected(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(conversationType As ConversationType, language As Struct_Language) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language only. This is the last overload with both bounds defaulted.
    ''' </summary>
    Public Function MinConnected(skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads from here to the full seven-argument form below fix lower at 0 and take the
    ''' caller's upper. For example, MinConnected(timeStamp, state, type, skill, language, 50)
    ''' forwards bounds 0 and 50.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' An Integer argument binds here, not to a filter overload, because no other single-parameter
    ''' MinConnected takes an Integer. MinConnected(5) therefore forwards all defaults with bounds 0
    ''' and 5.
    ''' </summary>
    Public Function MinConnected(upper As Integer) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp with an upper bound. State, type, skill and language take their defaults.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill with an upper bound. The type stays Undefined and the language stays
    ''' Nothing.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language with an upper bound. The type is passed as Undefined.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language with an upper bound. The state keeps its default,
    ''' Initialized.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter value except the time stamp, together with an upper bound. The lower bound is
    ''' fixed at 0.
    ''' </summary>
    Public Function MinConnected(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and upper bound only. Since ConversationState and Integer are different parameter
    ''' types, MinConnected(state, 10) resolves here and not to the two-Integer overload further
    ''' down.
    ''' </summary>
    Public Function MinConnected(conversationState As ConversationState, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinConnected(conversationType As ConversationType, upper As Integer) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinConnected(skill As Struct_Skill, upper As Integer) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnected(language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The untimed upper-bound overloads from here repeat the state, type, skill and language
    ''' combinations of the time-stamped ones.
    ''' </summary>
    Public Function MinConnected(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinConnected(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnected(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinConnected(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinConnected(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnected(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here to the end of the upper-bound group, the state stays Initialized while type, skill
    ''' and language vary.
    ''' </summary>
    Public Function MinConnected(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnected(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinConnected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill, language and an upper bound. This is the last overload that fixes lower at 0.
    ''' </summary>
    Public Function MinConnected(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Full form. Every argument is passed through unchanged, so a caller can reach any
    ''' combination, including ones no shorter overload offers.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Two Integers bind here as lower and upper, with all filter values at their defaults. For
    ''' example, MinConnected(3, 8) forwards bounds 3 and 8.
    ''' </summary>
    Public Function MinConnected(lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp with explicit bounds. State, type, skill and language take their defaults.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and explicit bounds. The language stays Nothing.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and both bounds. Skill and language stay Nothing.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill, language and both bounds. The type is passed as Undefined.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The last overloads keep the state Initialized and combine a time stamp, a type and either or
    ''' both of skill and language with both caller bounds.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill, language and both bounds. It differs from the full form only in
    ''' fixing the state to Initialized.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

End Class
