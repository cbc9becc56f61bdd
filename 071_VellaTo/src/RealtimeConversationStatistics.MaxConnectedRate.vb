' Computes connected-rate statistics for realtime conversations. Results can be filtered by any
' mix of timestamp, conversation state, conversation type, skill and language, and are limited to
' a lower and upper bound handed to each entry's outcome histogram. The public MaxConnectedRate
' and MinConnectedRate overloads do no work of their own: each fills the arguments it omits with
' defaults and forwards all seven values in the same order to a private worker. The defaults are
' Nothing for timestamp, skill and language, ConversationState.Initialized for state,
' ConversationType.Undefined for type, and for most Min overloads 0 and Integer.MaxValue as
' bounds. getMaxConnectedRate first checks the shared MaxConnectedRateResults cache, keyed by
' those seven values, and only on a miss asks getResultData for matching entries, scales the
' largest connected count and stores the result.
Option Explicit On
Option Strict On

Imports System.Collections.Concurrent
Imports DevExpress.XtraScheduler
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Partial Public Class RealtimeConversationStatistics
#Region "Declarations"


#End Region

#Region "MaxConnectedRate"

    ''' <summary>
    ''' No MaxConnectedRate overload accepts both a timestamp and a state, so every timestamp-based
    ''' Max query is computed with ConversationState.Initialized. This overload lets the caller
    ''' choose the conversation type alongside the time, skill and language.
    ''' </summary>
    Public Function MaxConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Same as the previous overload but with the type fixed at ConversationType.Undefined. Every
    ''' Max overload requires both bounds; none defaults them the way the MinConnectedRate overloads
    ''' do.
    ''' </summary>
    Public Function MaxConnectedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Passes Nothing as the timestamp, so the key and the data lookup carry no time value.
    ''' Whatever getResultData does with a Nothing timestamp decides which entries take part.
    ''' </summary>
    Public Function MaxConnectedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Different overloads can reduce to identical worker arguments. For example,
    ''' MaxConnectedRate(skill, 0, 10) and MaxConnectedRate(ConversationState.Initialized, skill, 0,
    ''' 10) both call getMaxConnectedRate with the same seven values.
    ''' </summary>
    Public Function MaxConnectedRate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Because ConversationState and ConversationType are separate enum parameters, Option Strict
    ''' On makes the compiler select this overload or the state overload above by the argument's
    ''' type. An Integer can never silently be taken for either enum.
    ''' </summary>
    Public Function MaxConnectedRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Leaves language as Nothing and state and type at their defaults, so only the skill and the
    ''' bounds are narrowed by the caller.
    ''' </summary>
    Public Function MaxConnectedRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Mirror of the skill overload, with the language as the only caller-chosen filter besides the
    ''' bounds.
    ''' </summary>
    Public Function MaxConnectedRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here on the Max overloads cover every pairing and triple of state, type, skill and
    ''' language. In each one the parameters the caller omits receive the same defaults as above.
    ''' </summary>
    Public Function MaxConnectedRate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxConnectedRate(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxConnectedRate(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language are chosen here, while the type stays ConversationType.Undefined.
    ''' </summary>
    Public Function MaxConnectedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxConnectedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxConnectedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type-based overloads without a state argument always pass ConversationState.Initialized as
    ''' the state.
    ''' </summary>
    Public Function MaxConnectedRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxConnectedRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxConnectedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language together, with state and type at their defaults and no timestamp.
    ''' </summary>
    Public Function MaxConnectedRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

#Region "getMaxConnectedRate"

    ''' <summary>
    ''' Shared worker for every MaxConnectedRate overload. It returns a cached value when one exists
    ''' for the exact seven-argument combination. Otherwise it computes the largest per-entry
    ''' connected count within the bounds, divided by entry count times
    ''' StatisticsConfiguration.EntryWidth, caches it and returns it. Any exception is logged and
    ''' yields 0.
    ''' </summary>
    Private Function getMaxConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double

        Try

            ' The bounds are part of the key, so the same filter queried with bounds 0 to 10 and 0
            ' to 20 produces two separate computations and two separate cache entries.
            Dim cacheKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            Dim result As Double

            ' On a cache hit the stored value is returned without calling getResultData. Within
            ' this method a cached value is therefore not recomputed when the underlying data
            ' changes.
            If Not MaxConnectedRateResults.TryGetValue(cacheKey, result) Then
                ' The filter values reach getResultData only through the key object. Whatever
                ' selection it applies is determined entirely by the seven values placed in
                ' cacheKey.
                Dim resultData = getResultData(cacheKey)
                ' Without this guard, Max over an empty sequence would throw
                ' InvalidOperationException and the divisor would be zero. An empty result set is
                ' instead reported as a rate of 0.
                If resultData.Count > 0 Then
                    ' Each entry contributes the connected count its histogram reports for the
                    ' lower to upper range, and only the largest counts. Example: four entries
                    ' with counts 3, 8, 5 and 0 and an EntryWidth of 15 give 8 / (4 * 15) =
                    ' 0.1333. If Connected returns an integer, VB's / operator still divides in
                    ' floating point, so the quotient is not truncated.
                    result = resultData.Max(Function(kvp) kvp.Value.OutcomeHistogram.Connected(lower, upper)) / (resultData.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' This zero is cached like any computed value, so later calls with the same
                    ' key return it from the cache without calling getResultData again.
                    result = 0
                End If
                ' Between TryGetValue and this line another thread may already have stored a value
                ' for the same key. The update delegate ignores the old value, so this thread's
                ' freshly computed result overwrites it rather than the call failing.
                MaxConnectedRateResults.AddOrUpdate(cacheKey, result, Function(ck, oldValue) result)
            End If

            ' Returns either the cached value found above or the value just computed and stored.
            Return result

        Catch ex As Exception
            ' Failures in key construction, data lookup, histogram access or the division are
            ' logged and swallowed. When the failure happens before AddOrUpdate nothing is cached,
            ' so the next call with the same arguments retries the computation.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Nothing converted to Double is 0.0, so callers cannot tell a failed computation from an
        ' empty result set by the return value alone.
        Return Nothing

    End Function


#End Region

#Region "MinConnectedRate"

    ''' <summary>
    ''' MinConnectedRate overloads in this region take no bounds and pass 0 and Integer.MaxValue
    ''' instead, so each call covers the widest range an Integer upper bound can express. All of
    ''' them forward to getMinConnectedRate with the same argument order as getMaxConnectedRate.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinConnectedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no arguments every filter takes its default: no timestamp,
    ''' ConversationState.Initialized, ConversationType.Undefined, no skill, no language, and bounds
    ''' 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinConnectedRate() As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Unlike MaxConnectedRate, the Min family offers timestamp overloads combined with every other
    ''' filter, and the state defaults to Initialized only when it is omitted.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp plus an explicit state, with type, skill and language left at their defaults.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getMinConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads from here to the end of the timestamp group combine the timestamp with two or
    ''' three of the other filters. The filters omitted in each one are defaulted exactly as in the
    ''' single-filter forms.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getMinConnectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getMinConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
        Return getMinConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language is passed as Nothing here; the companion overload below takes language instead of
    ''' skill.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinConnectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMinConnectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Last timestamp-based overload of the unbounded group. The overloads that follow pass Nothing
    ''' as the timestamp.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Same as the full-argument overload at the top of this region, but without a timestamp.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinConnectedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A single enum argument selects this overload or the type overload below. Under Option Strict
    ''' On an Integer cannot convert implicitly to either enum, so it resolves to the upper-bound
    ''' form further down instead.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As ConversationState) As Double
        Return getMinConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(conversationType As ConversationType) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the skill is chosen; language stays Nothing and the bounds span 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinConnectedRate(skill As Struct_Skill) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(language As Struct_Language) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Two-filter combinations without a timestamp start here and follow the same default rules.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getMinConnectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getMinConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(conversationState As ConversationState, language As Struct_Language) As Double
        Return getMinConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinConnectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMinConnectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(conversationType As ConversationType, language As Struct_Language) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinConnectedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Final unbounded overload: skill and language with every other filter at its default.
    ''' </summary>
    Public Function MinConnectedRate(skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#End Region

#Region "MinConnectedRate with upper"

    ''' <summary>
    ''' Takes an explicit upper bound but fixes the lower bound at 0, so the range runs from 0 up to
    ''' the given value.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The only public overload that passes all seven worker arguments straight through without
    ''' defaulting any of them.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function


#End Region

#Region "MinConnectedRate without lower"

    ''' <summary>
    ''' A lone Integer is read as the upper bound, with the lower bound 0 and every filter at its
    ''' default. For example, MinConnectedRate(30) asks for the range 0 to 30.
    ''' </summary>
    Public Function MinConnectedRate(upper As Integer) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp-based overloads in this region mirror the unbounded ones above but forward the
    ''' caller's upper bound in place of Integer.MaxValue.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp and state with an upper bound; type, skill and language keep their defaults.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp with two other filters and an upper bound, following the same pattern as the
    ''' unbounded group.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language together with timestamp, state and an upper bound; type stays
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type, skill and language with an upper bound; state is fixed at
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads from here on pass Nothing as the timestamp while still taking an upper bound.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Two-argument call whose first argument is an enum. It resolves here rather than to
    ''' MinConnectedRate(lower, upper), because the compiler matches by type and does not convert an
    ''' Integer to ConversationState.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As ConversationState, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A ConversationType first argument selects this overload; passing two Integers selects the
    ''' lower-and-upper form instead.
    ''' </summary>
    Public Function MinConnectedRate(conversationType As ConversationType, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill with an upper bound; the lower bound is 0 and the other filters are defaulted.
    ''' </summary>
    Public Function MinConnectedRate(skill As Struct_Skill, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnectedRate(language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Pairs and triples of filters without a timestamp, each with the lower bound fixed at 0.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinConnectedRate(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnectedRate(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinConnectedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinConnectedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnectedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type-based forms without a state pass ConversationState.Initialized, as in every other
    ''' region.
    ''' </summary>
    Public Function MinConnectedRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinConnectedRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinConnectedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Last overload with the lower bound fixed at 0: skill and language plus an upper bound.
    ''' </summary>
    Public Function MinConnectedRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

#End Region

#Region "MinConnectedRate with lower and upper"

    ''' <summary>
    ''' Both bounds are supplied by the caller and every filter is defaulted. For example,
    ''' MinConnectedRate(5, 20) limits the histogram range to 5 through 20.
    ''' </summary>
    Public Function MinConnectedRate(lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads in this region accept a caller-chosen lower bound in addition to the upper one,
    ''' always together with a timestamp except for the bare form above.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp and state with both bounds; type, skill and language keep their defaults.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Combinations of timestamp with two filters and both bounds, defaulting the rest as
    ''' elsewhere.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type is left as ConversationType.Undefined while timestamp, state, skill, language and both
    ''' bounds are supplied.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Language is passed as Nothing; the next overload swaps skill for language.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Last overload in this region: timestamp, state, type and language with both bounds, and
    ''' skill passed as Nothing.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

#End Region


End Class
