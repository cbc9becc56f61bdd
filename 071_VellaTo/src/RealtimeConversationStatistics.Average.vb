' Answers queries over realtime conversation statistics through two families of overloads:
' Average, which forwards to getAverage, and Max, which forwards to getMax. Every public overload
' calls its worker with all seven arguments (time stamp, conversation state, conversation type,
' skill, language, lower and upper bound). Any slot the caller omits is filled with Nothing,
' ConversationState.Initialized, ConversationType.Undefined, or the bounds 0 and Integer.MaxValue.
' getAverage builds a bounded cache key and looks it up in averageResults. Only on a miss does it
' fetch matching entries through getResultData, average their in-bounds histogram counts, and
' store the figure under that key.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeConversationStatistics

    ''' <summary>
    ''' Every Average overload takes explicit lower and upper bounds and never supplies default
    ''' ones, unlike the Max family. Overloads differ only in which of the other four filters they
    ''' accept. This form leaves the type Undefined and the language Nothing, so Average(ts, state,
    ''' skill, 0, 10) reaches getAverage as (ts, state, Undefined, skill, Nothing, 0, 10).
    ''' </summary>
    Public Overloads Function Average(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverage(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Mirror of the skill form above: the caller's language fills the language slot and the skill
    ''' slot gets Nothing, with the type left Undefined.
    ''' </summary>
    Public Overloads Function Average(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both skill and language are forwarded together, so the cache key carries both, while the
    ''' type slot still receives ConversationType.Undefined.
    ''' </summary>
    Public Overloads Function Average(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The caller now chooses the conversation type; only the language slot is left Nothing.
    ''' </summary>
    Public Overloads Function Average(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverage(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Same as the previous form with language in place of skill; skill is passed as Nothing.
    ''' </summary>
    Public Overloads Function Average(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here the state is no longer a parameter and ConversationState.Initialized is passed for
    ''' it. For example, Average(ts, type, skill, 1, 5) arrives at getAverage as (ts, Initialized,
    ''' type, skill, Nothing, 1, 5).
    ''' </summary>
    Public Overloads Function Average(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverage(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and language are forwarded; the state becomes Initialized and the skill
    ''' Nothing.
    ''' </summary>
    Public Overloads Function Average(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except the state come from the caller; the state slot receives Initialized.
    ''' </summary>
    Public Overloads Function Average(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Neither state nor type is taken: Initialized and Undefined are passed, and skill and
    ''' language go through unchanged.
    ''' </summary>
    Public Overloads Function Average(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' First of the forms without a time stamp. Nothing goes into the time-stamp slot of the cache
    ''' key, so these calls are keyed apart from any call that names a time stamp.
    ''' </summary>
    Public Overloads Function Average(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the state and the bounds are given; the type becomes Undefined and skill and language
    ''' are Nothing, e.g. Average(state, 0, 3) gives (Nothing, state, Undefined, Nothing, Nothing,
    ''' 0, 3).
    ''' </summary>
    Public Overloads Function Average(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type-only form: state Initialized, time stamp, skill and language all Nothing.
    ''' </summary>
    Public Overloads Function Average(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill-only form, with every other filter at its default (Nothing, Initialized, Undefined,
    ''' Nothing for language).
    ''' </summary>
    Public Overloads Function Average(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language-only form, with every other filter at its default and the skill slot Nothing.
    ''' </summary>
    Public Overloads Function Average(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type from the caller; time stamp, skill and language are Nothing.
    ''' </summary>
    Public Overloads Function Average(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and skill from the caller; the type is Undefined and the language Nothing.
    ''' </summary>
    Public Overloads Function Average(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and language from the caller; the type is Undefined and the skill Nothing.
    ''' </summary>
    Public Overloads Function Average(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language from the caller, with no time stamp and the type Undefined.
    ''' </summary>
    Public Overloads Function Average(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill from the caller; the language is Nothing.
    ''' </summary>
    Public Overloads Function Average(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and language from the caller; the skill is Nothing.
    ''' </summary>
    Public Overloads Function Average(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill only: the state defaults to Initialized and the language is Nothing.
    ''' </summary>
    Public Overloads Function Average(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type and language only: the state defaults to Initialized and the skill is Nothing.
    ''' </summary>
    Public Overloads Function Average(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language with no time stamp; the state defaults to Initialized.
    ''' </summary>
    Public Overloads Function Average(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with no time stamp, state Initialized and type Undefined; the only
    ''' untimed pair form that omits both state and type.
    ''' </summary>
    Public Overloads Function Average(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single computation path behind every Average overload. It returns the cached figure for the
    ''' key if one exists, otherwise computes and caches it. Any exception is caught and turned into
    ''' 0.
    ''' </summary>
    Private Function getAverage(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Try
            Dim value As Double
            ' The key is built from all seven arguments, including the bounds. Calls with the same
            ' filters but bounds of 0..10 and 0..20 therefore produce different keys and are
            ' looked up and stored separately.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit TryGetValue fills value and execution jumps straight to the return;
            ' getResultData is not called again for this key.
            If Not averageResults.TryGetValue(cacheKey, value) Then
                ' getResultData receives the key itself rather than the separate arguments, so the
                ' filters it applies are the ones packed into the key above.
                Dim realtimeData As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = getResultData(cacheKey)
                ' The empty case is handled before averaging because Enumerable.Average throws
                ' InvalidOperationException on an empty sequence; without this branch an empty
                ' result would reach the catch block.
                If realtimeData.Count > 0 Then
                    ' Each entry gives its count within lower and upper.
                    ' Enumerable.Average then takes the plain mean of those per-entry
                    ' figures, so each entry counts equally: entries giving 10, 20 and 30 produce
                    ' 20.
                    value = realtimeData.
                        Average(Function(kvp) kvp.Value.OutcomeHistogram.Count(lower, upper))
                Else
                    ' A zero from an empty result is cached like any other figure. A later lookup
                    ' with the same key returns it from averageResults without querying the data
                    ' again.
                    value = 0
                End If
                ' AddOrUpdate inserts the new figure, or, if another caller stored this key in the
                ' meantime, replaces that value. The update function ignores oldValue and returns
                ' this call's value, so the last writer's figure is what stays cached.
                averageResults.AddOrUpdate(cacheKey, value, _
                                           Function(key, oldValue)
                                               Return value
                                           End Function)
            End If

            ' Returns either the cached figure from the hit path or the one just computed and
            ' stored.
            Return value
        Catch ex As System.Exception
            ' The exception is logged through GeneralTrace and swallowed. Nothing is written to
            ' averageResults on this path, so the next identical call tries the computation again.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception. The caller gets the same 0 that an empty data set
        ' produces and cannot tell the two apart from the return value alone.
        Return 0
    End Function

    ''' <summary>
    ''' First Max group: none of these overloads takes bounds, and each passes lower 0 and upper
    ''' Integer.MaxValue to getMax. This form forwards all five filters as given.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMax(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter at its default: Nothing for time stamp, skill and language, Initialized for
    ''' state, Undefined for type, with bounds 0 and Integer.MaxValue.
    ''' </summary>
    Public Function Max() As Integer
        Return getMax(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp only; every other filter takes its default and the bounds are 0 and
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and state; the type is Undefined and skill and language are Nothing.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState) As Integer
        Return getMax(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and type; the state is Initialized.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and skill; state Initialized, type Undefined, language Nothing.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and language; state Initialized, type Undefined, skill Nothing.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and type; skill and language are Nothing.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getMax(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and skill; the type is Undefined.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Integer
        Return getMax(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and language; the type is Undefined.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Integer
        Return getMax(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language; only the type is defaulted, to Undefined.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMax(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill; only the language is Nothing.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getMax(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and language; only the skill is Nothing.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getMax(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill; the state is Initialized.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and language; the state is Initialized.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language; only the state is defaulted, to Initialized.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language; state Initialized and type Undefined.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' All filters except the time stamp, which is passed as Nothing.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMax(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State only, with no time stamp; the remaining filters take their defaults.
    ''' </summary>
    Public Function Max(conversationState As ConversationState) As Integer
        Return getMax(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type only; the state is Initialized and the other slots Nothing.
    ''' </summary>
    Public Function Max(conversationType As ConversationType) As Integer
        Return getMax(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill only; every other filter takes its default.
    ''' </summary>
    Public Function Max(skill As Struct_Skill) As Integer
        Return getMax(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language only; every other filter takes its default.
    ''' </summary>
    Public Function Max(language As Struct_Language) As Integer
        Return getMax(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type; time stamp, skill and language are Nothing.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getMax(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and skill; the type is Undefined.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, skill As Struct_Skill) As Integer
        Return getMax(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and language; the type is Undefined.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, language As Struct_Language) As Integer
        Return getMax(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language; the type is Undefined and the time stamp Nothing.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMax(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and skill; the language is Nothing.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getMax(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and language; the skill is Nothing.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getMax(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill; the state is Initialized.
    ''' </summary>
    Public Function Max(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getMax(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and language; the state is Initialized.
    ''' </summary>
    Public Function Max(conversationType As ConversationType, language As Struct_Language) As Integer
        Return getMax(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language; the state is Initialized and the time stamp Nothing.
    ''' </summary>
    Public Function Max(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMax(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Last of the unbounded group: skill and language only, with bounds 0 and Integer.MaxValue.
    ''' </summary>
    Public Function Max(skill As Struct_Skill, language As Struct_Language) As Integer
        Return getMax(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Second Max group: the caller supplies only the upper bound and the lower bound is always 0.
    ''' This form forwards all five filters as given, so Max(ts, state, type, skill, lang, 50) calls
    ''' getMax with bounds 0 and 50.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper bound only, all filters defaulted: Max(50) becomes getMax(Nothing, Initialized,
    ''' Undefined, Nothing, Nothing, 0, 50).
    ''' </summary>
    Public Function Max(upper As Integer) As Integer
        Return getMax(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp with an upper bound; lower stays 0.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and state with an upper bound; the type is Undefined.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and type with an upper bound; the state is Initialized.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill with an upper bound.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language with an upper bound.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and type with an upper bound; skill and language are Nothing.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and skill with an upper bound.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and language with an upper bound.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language with an upper bound; the type is Undefined.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill with an upper bound; the language is Nothing.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and language with an upper bound; the skill is Nothing.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill with an upper bound; the state is Initialized.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and language with an upper bound; the state is Initialized.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language with an upper bound.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language with an upper bound; state Initialized, type Undefined.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' All filters but the time stamp, with an upper bound and lower 0.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State with an upper bound; no time stamp.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type with an upper bound; the state is Initialized.
    ''' </summary>
    Public Function Max(conversationType As ConversationType, upper As Integer) As Integer
        Return getMax(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill with an upper bound.
    ''' </summary>
    Public Function Max(skill As Struct_Skill, upper As Integer) As Integer
        Return getMax(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language with an upper bound.
    ''' </summary>
    Public Function Max(language As Struct_Language, upper As Integer) As Integer
        Return getMax(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type with an upper bound.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and skill with an upper bound.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and language with an upper bound.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with an upper bound.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and skill with an upper bound.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and language with an upper bound.
    ''' </summary>
    Public Function Max(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with an upper bound; the state is Initialized.
    ''' </summary>
    Public Function Max(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMax(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and language with an upper bound; the state is Initialized.
    ''' </summary>
    Public Function Max(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMax(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language with an upper bound.
    ''' </summary>
    Public Function Max(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMax(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Last of the upper-only group: skill and language with lower 0.
    ''' </summary>
    Public Function Max(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMax(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Third Max group: both bounds come from the caller and are passed to getMax unchanged. This
    ''' form also forwards all five filters.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Bounds only, with every filter defaulted, e.g. Max(5, 20) becomes getMax(Nothing,
    ''' Initialized, Undefined, Nothing, Nothing, 5, 20).
    ''' </summary>
    Public Function Max(lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp with both bounds.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and state with both bounds; the type is Undefined.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and type with both bounds; the state is Initialized.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill with both bounds.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language with both bounds.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and type with both bounds.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and skill with both bounds.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and language with both bounds.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language with both bounds; the type is Undefined.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill with both bounds; the language is Nothing.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and language with both bounds; the skill is Nothing.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill with both bounds; the state is Initialized.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and language with both bounds; the state is Initialized and the skill
    ''' Nothing.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
End Class
