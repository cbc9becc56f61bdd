' Computes averaged and maximum totals from the state histograms of
' RealtimeConversationStatistics, filtered by any mix of time stamp, conversation state,
' conversation type, skill and language, plus a lower and an upper bound. Every public
' AverageTotal and MaxTotal overload fills in the arguments it does not take and forwards to
' getAverageTotal or getMaxTotal, so all filtering and counting happens in those two.
' getAverageTotal builds a CacheKeyWithBounds from its arguments and returns a stored value from
' the shared averageTotalResults cache when there is one. Otherwise it asks getResultData for the
' matching entries, averages each entry's StateHistogram.Total and stores the result under that
' key. The defaults are fixed: Nothing for time stamp, skill and language, Initialized for state,
' Undefined for type and 0 for lower, plus Int32.MaxValue for upper in MaxTotal calls that take no
' bound.
Imports Wellevex.CoreLib
Imports Wellevex.DataFlow
Imports System.Collections.Concurrent
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "AverageTotal"

    ''' <summary>
    ''' Overloads in this run take a time stamp and a state but no type, so they pass
    ''' ConversationType.Undefined. Each one that names only a skill or only a language passes
    ''' Nothing for the other, and all of them fix lower at 0, so the averaged range runs from 0 to
    ''' the caller's upper.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                           skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language counterpart of the overload above: here skill goes through as Nothing and language
    ''' carries the caller's value.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                           language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language are both set, so the key and getResultData receive the pair together
    ''' rather than either one alone.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' With both state and type given, only one of skill or language is set and the other is
    ''' Nothing. The key records every argument, so this call and one that also passes a language
    ''' build keys that differ in the language field.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                           conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                           conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' When no state is passed, these overloads use GeneralEnums.ConversationState.Initialized.
    ''' That same value is the state handed to StateHistogram.Total in getAverageTotal, so it
    ''' chooses which state's count is averaged, not only what goes into the key.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverageTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationType As ConversationType,
                                           language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with a time stamp but no state or type. The call passes getAverageTotal
    ''' exactly the arguments that the seven-argument overload would receive with Initialized,
    ''' Undefined and lower 0.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp,
                                           skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This overload and the ones after it that take no time stamp pass Nothing for it. That
    ''' Nothing goes into the key and on to getResultData unchanged; no current time is filled in
    ''' here.
    ''' </summary>
    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only a state and an upper bound are given. For example, AverageTotal(state, 10) averages
    ''' each matching entry's Total(state, 0, 10), with type Undefined and skill and language
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only a type is given, so Total counts the Initialized state for the entries that
    ''' getResultData matches to a key holding that type.
    ''' </summary>
    Public Overloads Function AverageTotal(conversationType As ConversationType, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageTotal(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageTotal(language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type without a time stamp. For example, AverageTotal(state, type, 15) averages
    ''' Total(state, 0, 15) over the entries matched for that type.
    ''' </summary>
    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State with skill and language. The type stays Undefined, so this differs from the
    ''' five-argument overload at the top of this run only in that type field.
    ''' </summary>
    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type with a skill and no state. Total receives Initialized, as it does for every overload
    ''' that does not take a state.
    ''' </summary>
    Public Overloads Function AverageTotal(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageTotal(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageTotal(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language only, with upper. This is the most specific overload without state, type
    ''' or time stamp that still fixes lower at 0.
    ''' </summary>
    Public Overloads Function AverageTotal(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This overload forwards every argument unchanged, in the same order getAverageTotal takes
    ''' them. Every other AverageTotal overload equals this call with default values in the
    ''' arguments it omits.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here on, each overload takes an explicit lower bound. Both bounds go into the key and
    ''' into Total, so AverageTotal(0, 10) and AverageTotal(5, 10) are cached separately and can
    ''' differ. A lower bound above upper is passed through as given, without a swap or check here.
    ''' </summary>
    Public Overloads Function AverageTotal(lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type with a time stamp and both bounds. The state seen by Total is Initialized, because no
    ''' state argument is taken.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer,
                                           upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and skill with both bounds. Type is Undefined and language is Nothing,
    ''' matching the defaults used by the upper-only overloads above.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer,
                                           upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer,
                                           upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill with both bounds. Only language is left at Nothing.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                                           language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationType As ConversationType,
                                           language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language with both bounds. Only the state is defaulted, to
    ''' Initialized.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp,
                                           skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every argument except the time stamp is given, so this is the seven-argument overload with
    ''' Nothing as its first argument.
    ''' </summary>
    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State with bounds only. For example, AverageTotal(state, 2, 8) becomes
    ''' getAverageTotal(Nothing, state, Undefined, Nothing, Nothing, 2, 8).
    ''' </summary>
    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type with both bounds. Skill and language are Nothing, and so is the time stamp.
    ''' </summary>
    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill with both bounds. Total counts the Initialized state within lower..upper.
    ''' </summary>
    Public Overloads Function AverageTotal(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageTotal(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageTotal(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with both bounds, state Initialized, type Undefined and no time stamp.
    ''' This is the last AverageTotal overload.
    ''' </summary>
    Public Overloads Function AverageTotal(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Averages StateHistogram.Total(conversationState, lower, upper) over the entries
    ''' getResultData returns for a key built from all seven arguments. Time stamp, type, skill and
    ''' language affect the result only through that key and getResultData, because Total itself
    ''' receives just the state and the two bounds. The result is 0 both when no entries match and
    ''' when an exception is caught, so a caller cannot tell those cases apart.
    ''' </summary>
    Private Function getAverageTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                     conversationType As ConversationType,
                                     skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double

        Try
            ' Holds the cached value when TryGetValue succeeds, or the value computed on a miss;
            ' both paths reach the single Return inside the Try.
            Dim averageTotal As Double
            ' Every argument, including both bounds, goes into the key, so two calls that differ
            ' only in upper, say 10 and 20, are looked up and stored under separate keys.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState,
                                              conversationType, skill, language, lower, upper)

            ' On a hit, the stored value is returned without calling getResultData. Repeat queries
            ' are therefore cheap, but the value reflects the data as it was when first computed,
            ' for as long as that entry stays in averageTotalResults.
            If (Not averageTotalResults.TryGetValue(key, averageTotal)) Then
                ' The matching entries are read only on a cache miss. Each item exposes a Value
                ' whose StateHistogram supplies the per-entry total.
                Dim data = getResultData(key)
                ' Enumerable.Average throws on an empty sequence of non-nullable numbers. This
                ' count check keeps an empty match from ending in the catch block and turns it
                ' into a plain 0 instead.
                If (data.Count > 0) Then
                    ' Worked example: three matching entries whose totals for the state within
                    ' lower..upper are 2, 4 and 9 give (2 + 4 + 9) / 3 = 5.0. The average is a
                    ' Double, so totals of 1 and 2 give 1.5, not a truncated 1.
                    averageTotal = data.Average(Function(item) item.Value.StateHistogram.Total(conversationState, lower, upper))
                Else
                    ' An empty match yields 0, and that 0 is cached like any computed result. The
                    ' same key then keeps returning 0 from averageTotalResults without reading the
                    ' data again.
                    averageTotal = 0
                End If

                ' If another thread stored this key between the TryGetValue above and this call,
                ' the update function discards that thread's value and keeps this call's
                ' averageTotal. The last writer's result is the one that stays.
                averageTotalResults.AddOrUpdate(key, averageTotal,
                    Function(cacheKey, result) averageTotal)
            End If
            Return averageTotal
        Catch ex As Exception
            ' Any exception from building the key, reading the data, averaging or storing is
            ' logged through GeneralTrace and swallowed. The failed computation is not cached, so
            ' the next call with the same key tries again.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Nothing converted to Double is 0.0, so a failure returns the same value as an empty
        ' match.
        Return Nothing
    End Function


#End Region

#Region "MaxTotal"

    ''' <summary>
    ''' MaxTotal overloads in this region take no bound and pass 0 and Int32.MaxValue to
    ''' getMaxTotal, the full non-negative Int32 range. Every AverageTotal overload, by contrast,
    ''' requires at least an upper bound, and MaxTotal returns an Integer where AverageTotal returns
    ''' a Double.
    ''' </summary>
    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                       conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(timeStamp, conversationState, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' MaxTotal() passes getMaxTotal the same seven arguments that AverageTotal(0, Int32.MaxValue)
    ''' passes to getAverageTotal, so the two select the same entries and range.
    ''' </summary>
    Public Overloads Function MaxTotal() As Integer
        Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp) As Integer
        Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and state only. The type stays Undefined and the bounds stay 0 and
    ''' Int32.MaxValue.
    ''' </summary>
    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Integer
        Return getMaxTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State and type with a time stamp, with skill and language left at Nothing. Each time-stamped
    ''' overload in this region has a counterpart further down with the same shape that passes
    ''' Nothing for the time stamp.
    ''' </summary>
    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                       conversationType As ConversationType) As Integer
        Return getMaxTotal(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                       skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxTotal(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                       language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                       skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill. Only language is Nothing, so this differs from the
    ''' five-argument MaxTotal at the top of the region in that one field.
    ''' </summary>
    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                       conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxTotal(timeStamp, conversationState, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                       conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(timeStamp, conversationState, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp,
                                       skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' From here on, the time stamp is omitted and Nothing is passed in its place; otherwise the
    ''' arguments match the time-stamped overload of the same shape above.
    ''' </summary>
    Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(Nothing, conversationState, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Only a state is given. The type stays Undefined and both bounds stay at 0 and
    ''' Int32.MaxValue.
    ''' </summary>
    Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState) As Integer
        Return getMaxTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(conversationType As ConversationType) As Integer
        Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
        Return getMaxTotal(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxTotal(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and skill with no time stamp. Language is Nothing, and getMaxTotal receives the
    ''' full 0 to Int32.MaxValue range.
    ''' </summary>
    Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxTotal(Nothing, conversationState, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(Nothing, conversationState, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Overloads Function MaxTotal(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language only, with Initialized and Undefined for state and type. This is the last
    ''' overload that passes Int32.MaxValue as upper.
    ''' </summary>
    Public Overloads Function MaxTotal(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

#End Region

#Region "MaxTotal with upper"

    ''' <summary>
    ''' This region passes the caller's upper and fixes lower at 0. No MaxTotal overload takes a
    ''' lower bound, so MaxTotal can only be asked for a range that starts at 0.
    ''' </summary>
    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                       conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Integer
        Return getMaxTotal(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' MaxTotal(upper) is MaxTotal() with Int32.MaxValue replaced by upper. For example,
    ''' MaxTotal(50) forwards (Nothing, Initialized, Undefined, Nothing, Nothing, 0, 50).
    ''' </summary>
    Public Overloads Function MaxTotal(upper As Integer) As Integer
        Return getMaxTotal(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, upper As Int32) As Integer
        Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and state with upper. This mirrors the unbounded overload of the same shape, but
    ''' the range ends at the caller's upper instead of Int32.MaxValue.
    ''' </summary>
    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Int32) As Integer
        Return getMaxTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As Integer
        Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Integer
        Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Int32) As Integer
        Return getMaxTotal(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and type with upper, with skill and language left at Nothing.
    ''' </summary>
    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                       conversationType As ConversationType, upper As Int32) As Integer
        Return getMaxTotal(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                       skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Integer
        Return getMaxTotal(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and language with upper, with type Undefined, skill Nothing and lower 0.
    ''' In this region, only the first overload combines type with skill or language, and every
    ''' overload except MaxTotal(upper) takes a time stamp.
    ''' </summary>
    Public Overloads Function MaxTotal(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                       language As GeneralDefinitions.Struct_Language, upper As Int32) As Integer
        Return getMaxTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

#End Region

End Class
