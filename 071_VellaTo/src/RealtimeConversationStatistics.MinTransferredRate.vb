' Computes transferred-rate statistics for RealtimeConversationStatistics, filtered by any mix of
' time stamp, conversation state, conversation type, skill and language, plus integer lower and
' upper bounds. Each public overload supplies fill values for the arguments it does not take and
' forwards to one private worker per family. The fill values are Nothing,
' ConversationState.Initialized, ConversationType.Undefined, 0 for the lower bound and, in the
' average family, Integer.MaxValue for the upper bound. The minimum worker looks up its seven
' arguments in the shared MinTransferredRateResults cache. On a miss, it derives the value from
' getResultData and each entry's OutcomeHistogram.Transferred, then stores it. The average
' overloads pass their arguments to getAverageTransferredRate.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "MinTransferredRate"

#Region "All combinations of parameters given"

    ''' <summary>
    ''' Every overload in this region requires an upper bound and passes 0 as the lower bound, so
    ''' each is the lower-bound-0 case of a matching overload in the "With lower bounds" region. For
    ''' example, MinTransferredRate(ts, skill, 10) and MinTransferredRate(ts, skill, 0, 10) both
    ''' reach getMinTransferredRate as (ts, Initialized, Undefined, skill, Nothing, 0, 10), so both
    ''' build the same cache key arguments.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language counterpart of the time-stamped skill overload above: the language goes into the
    ''' fifth argument of getMinTransferredRate and the skill slot gets Nothing. The compiler
    ''' chooses between the two by the declared type of the second argument.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language both go in as Nothing. Repeats with the same time stamp, state, type and
    ''' upper bound therefore build identical key arguments and reuse one cache entry, while a
    ''' different upper bound gets its own entry.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The caller's state is kept, and the type falls back to ConversationType.Undefined. That is
    ''' the value every overload in this file without a type argument passes.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same as the state-and-skill overload above, but with the language supplied and the skill
    ''' slot left as Nothing.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language are all forwarded; only the type is filled, with
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Four of the five filters are given here; only the language slot is left as Nothing.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Mirrors the previous overload, with the language supplied and the skill left as Nothing.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With no state argument, the state is filled with ConversationState.Initialized, the value
    ''' every overload in this file without a state argument passes. The caller's type is kept.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and language with a time stamp; the skill slot is Nothing and the state is
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language are forwarded together; only the state takes its fill value.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with a time stamp; the state and type take their fill values.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The only overload in this region without a time stamp. It passes Nothing in the first slot
    ''' and is the lower-bound-0 form of the six-argument overload without a time stamp in the
    ''' lower-bounds region.
    ''' </summary>
    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

#End Region

#Region "Not timestamp set"

    ''' <summary>
    ''' Every overload in this region passes Nothing as the time stamp and 0 as the lower bound. For
    ''' example, MinTransferredRate(state, 10) reaches getMinTransferredRate as (Nothing, state,
    ''' Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This overload and the state overload above differ only in the type of their first parameter,
    ''' so an argument of type ConversationType selects this one. The state then falls back to
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MinTransferredRate(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill alone with an upper bound; every other filter takes its fill value.
    ''' </summary>
    Public Function MinTransferredRate(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language alone with an upper bound; the skill slot is Nothing and the state and type take
    ''' their fill values.
    ''' </summary>
    Public Function MinTransferredRate(ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type without a time stamp; skill and language are Nothing.
    ''' </summary>
    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language are forwarded; the type is ConversationType.Undefined and the time
    ''' stamp is Nothing.
    ''' </summary>
    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' No time stamp and no state; the state slot gets ConversationState.Initialized.
    ''' </summary>
    Public Function MinTransferredRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language only; every other slot takes its fill value and the lower bound is 0.
    ''' </summary>
    Public Function MinTransferredRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

#End Region

#Region "With lower bounds"

    ''' <summary>
    ''' The only public overload that forwards all seven arguments unchanged, so it can produce any
    ''' key the other overloads can.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both bounds with no filters: every filter slot takes its fill value. A call such as
    ''' MinTransferredRate(5, 10) binds here because both arguments are Integer. The two- and
    ''' three-argument overloads whose first parameter is ConversationState or ConversationType are
    ''' chosen only when the first argument has that enum type.
    ''' </summary>
    Public Function MinTransferredRate(ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp with bounds and no other filter. For example, (ts, 2, 8) is forwarded as (ts,
    ''' Initialized, Undefined, Nothing, Nothing, 2, 8).
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The caller's state and both bounds are kept; the type is ConversationType.Undefined and
    ''' skill and language are Nothing.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload has the same arity as the state overload above, and the second argument's type
    ''' decides between them.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and both bounds; the language slot is Nothing.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type with both bounds; skill and language are Nothing.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except the type, with both bounds; the type takes ConversationType.Undefined.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except the state, with both bounds; the state takes
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' All four non-time filters with both bounds; the first argument to getMinTransferredRate is
    ''' Nothing.
    ''' </summary>
    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here to the end of the region, every overload passes Nothing as the time stamp and
    ''' forwards the caller's lower and upper bounds.
    ''' </summary>
    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with both bounds; the type takes its fill value.
    ''' </summary>
    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinTransferredRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with both bounds; the time stamp, state and type take their fill values.
    ''' </summary>
    Public Function MinTransferredRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

    ''' <summary>
    ''' Returns the cached minimum for these seven arguments, or computes and caches it. On a miss,
    ''' it fetches the entries for the key through getResultData and takes the smallest
    ''' OutcomeHistogram.Transferred(lower, upper) among them, scaled by the entry count and
    ''' StatisticsConfiguration.EntryWidth. Any exception inside the Try is written to
    ''' GeneralTrace.Trace.Error and becomes 0.0, so a caller sees the same value for a failure as
    ''' for an empty result.
    ''' </summary>
    Private Function getMinTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Try
            Dim result As Double
            ' All seven arguments, bounds included, go into the key, so the same filters with
            ' different bounds are computed and cached separately. This same key object is what
            ' getResultData receives.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' A hit returns the stored value without calling getResultData, so the value reflects
            ' the data as it was when the entry was stored.
            If Not MinTransferredRateResults.TryGetValue(cacheKey, result) Then
                Dim resultData = getResultData(cacheKey)
                ' The Count check must come first: Min over an empty sequence of integral values
                ' throws InvalidOperationException, and the divisor would be zero.
                If resultData.Count > 0 Then
                    ' The smallest per-entry transferred count is divided by the
                    ' entry count times EntryWidth. For example, four entries whose counts are 3, 6,
                    ' 9 and 12 with an EntryWidth of 15 give 3 / (4 * 15) = 0.05. With integral
                    ' operands the / operator returns a Double, so the counters are not truncated
                    ' before the division.
                    result = resultData.Min(Function(keyPair) keyPair.Value.OutcomeHistogram.Transferred(lower, upper)) / (resultData.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' An empty result is stored as 0.0 too, so repeat calls with this key get 0.0
                    ' from the cache for as long as the entry stays in MinTransferredRateResults.
                    result = 0.0
                End If
                ' The update function ignores the old value. If another call stored a value for
                ' the same key after this call's lookup missed, this call's value replaces it.
                ' Storing happens only after the result is computed, so a failing computation
                ' leaves no entry.
                MinTransferredRateResults.AddOrUpdate(cacheKey, result, Function(key, oldValue) result)
            End If
            Return result
        Catch ex As Exception
            ' The exception is logged and not rethrown; execution falls through to the final
            ' Return.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception. This 0.0 is not cached, so the next call with the same
        ' key computes again.
        Return 0.0
    End Function

#End Region

#Region "AverageTransferredRate"

#Region "All parameters given"

    ''' <summary>
    ''' Full-filter average with no bounds argument: 0 and Integer.MaxValue (2147483647) are passed
    ''' as the lower and upper bounds.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
#End Region

#Region "All parameters missing"
    ''' <summary>
    ''' No arguments: every slot takes its fill value, giving (Nothing, Initialized, Undefined,
    ''' Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function AverageTransferredRate() As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

#End Region

    ''' <summary>
    ''' From here through the skill-and-language overload, each average overload passes 0 and
    ''' Integer.MaxValue as the bounds and differs only in which filters it forwards. Those without
    ''' a time stamp pass Nothing in its place.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The state and type overloads with a time stamp have the same arity, so the second argument's
    ''' type picks between them.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and skill; the language slot is Nothing and the state and type take their fill
    ''' values.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' All filters except the type; the type is ConversationType.Undefined.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' All filters except the state; the state is ConversationState.Initialized.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Four filters without a time stamp; Nothing fills the first slot.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' One-argument overloads: the argument's type alone selects among the state, type, skill and
    ''' language overloads and the upper-bound overload further down.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal conversationState As ConversationState) As Double
        Return getAverageTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal conversationType As ConversationType) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal skill As Struct_Skill) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type without a time stamp; skill and language are Nothing.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
        Return getAverageTransferredRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
        Return getAverageTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, skill and language without a time stamp; the type takes its fill value.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageTransferredRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageTransferredRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type, skill and language without a time stamp; the state takes its fill value.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language only, with the full 0 to Integer.MaxValue bounds.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#Region "end with upper bounds"

    ''' <summary>
    ''' Full filters plus an upper bound, with the lower bound kept at 0. A call whose upper is
    ''' Integer.MaxValue therefore forwards the same values as the five-filter overload without a
    ''' bound.
    ''' </summary>
    Public Function AverageTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper bound only, with no filters. An Integer argument binds here, while a ConversationState
    ''' or ConversationType argument binds to its own one-argument overload.
    ''' AverageTransferredRate(Integer.MaxValue) forwards the same values as
    ''' AverageTransferredRate().
    ''' </summary>
    Public Function AverageTransferredRate(ByVal upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

#End Region

#End Region

#Region "MinTransferredRateResults"

#End Region

End Class
