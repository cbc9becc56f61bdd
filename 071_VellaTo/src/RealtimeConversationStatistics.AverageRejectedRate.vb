' Computes two per-filter workload figures for conversations: an average rejected rate and an
' unhandled figure. Each public AverageRejectedRate and Unhandled overload only fills in defaults
' and delegates to one private worker, so every call comes down to the same seven values: a time
' stamp, a conversation state, a conversation type, a skill, a language, and a lower and an upper
' bound. An omitted time stamp, skill or language becomes Nothing, an omitted state becomes
' ConversationState.Initialized, an omitted type becomes ConversationType.Undefined, and an
' omitted lower bound becomes 0. Unhandled overloads that take no upper bound use
' Integer.MaxValue. getAverageRejectedRate stores its results in averageRejectedRateResults under
' a CacheKeyWithBounds built from those seven values, and reads entries through getResultData only
' when no stored value exists.
Imports System.Collections.Concurrent
Imports wellevex.DataFlow
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeConversationStatistics


#Region "Methods relevant for workload"

#Region "calculated fields"

#Region "average rejected rate"

    ''' <summary>
    '''     Returns the average rejected rate of conversations
    ''' </summary>
    ''' <param name="conversationState"> restricts to conversation state</param>
    ''' <param name="conversationType"> restricts to conversation type</param>
    ''' <param name="language"> restricts to language</param>
    ''' <param name="upper"> upper time limit</param>
    ''' <returns>average count of rejects </returns>
    Public Function AverageRejectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        ' Unlike the other overloads that take only an upper bound, this one forwards the caller's
        ' state instead of Initialized; the time stamp and skill are passed as Nothing and the
        ' lower bound as 0.
        Return getAverageRejectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the average rejected rate of conversations
    ''' </summary>
    ''' <param name="upper"> upper time limit</param>
    ''' <param name="skill"> restricts to skill</param>
    ''' <param name="conversationType"> restricts to conversation type</param>
    ''' <returns>average count of rejects </returns>
    Public Function AverageRejectedRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        ' The state is fixed to Initialized and the language to Nothing, and the lower bound is 0,
        ' so only the caller's upper value limits the range handed to OutcomeHistogram.Rejected.
        Return getAverageRejectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the average rejected rate of conversations
    ''' </summary>
    ''' <param name="upper"> upper time limit</param>
    ''' <param name="language"> restricts to language</param>
    ''' <param name="conversationType"> restricts to conversation type</param>
    ''' <returns>average count of rejects </returns>
    Public Function AverageRejectedRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        ' Mirrors the skill variant above with the roles swapped: the language comes from the
        ' caller and the skill is Nothing, so for the same type and upper the two build different
        ' cache keys.
        Return getAverageRejectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the average rejected rate of conversations
    ''' </summary>
    ''' <param name="upper"> upper time limit</param>
    ''' <param name="skill"> restricts to skill</param>
    ''' <param name="language"> restricts to language</param>
    ''' <param name="conversationType"> restricts to conversation type</param>
    ''' <returns>average count of rejects </returns>
    Public Function AverageRejectedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        ' With both skill and language supplied the key differs from each single-filter variant,
        ' so every combination is computed and cached separately.
        Return getAverageRejectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the average rejected rate of conversations
    ''' </summary>
    ''' <param name="upper"> upper time limit</param>
    ''' <param name="language"> restricts to language</param>
    ''' <param name="skill"> restricts to skill</param>
    ''' <returns>average count of rejects </returns>
    Public Function AverageRejectedRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        ' The type stays Undefined, so this call produces the same worker arguments as the
        ' overload taking ConversationType.Undefined, a skill, a language and an upper bound, and
        ' both return the same cached value.
        Return getAverageRejectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function


    ''' <summary>
    ''' This is the only overload that takes all seven values, and it forwards each unchanged; a
    ''' caller needing a state other than Initialized together with a time stamp, type, skill and
    ''' language must use it.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                        conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language,
                                        lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both bounds come from the caller and every filter takes its default. Calling the
    ''' state-and-bounds overload with ConversationState.Initialized yields identical arguments and
    ''' therefore shares this cache entry.
    ''' </summary>
    Public Function AverageRejectedRate(lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing,
                                      Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Given a time stamp of Nothing, this produces exactly the arguments of the overload that
    ''' takes only the two bounds.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing,
                                      Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Adds a state filter to the time-stamped query; a state of Initialized makes the call
    ''' indistinguishable from the time-stamp-and-bounds overload.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                        lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing,
                                      Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Adds a type filter to the time-stamped query; a type of Undefined gives the same arguments
    ''' as passing no type.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType,
                                   lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing,
                                      Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill-only filter on a time-stamped query; the language stays Nothing and state and type
    ''' take their defaults.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, skill As Struct_Skill,
                               lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill,
                                      Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language-only filter on a time-stamped query; the skill stays Nothing and state and type
    ''' take their defaults.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, language As Struct_Language,
                              lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing,
                                      language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type both come from the caller; the skill and language are left as Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                           conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State plus skill; the type falls back to Undefined and the language to Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                        skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State plus language; the type falls back to Undefined and the skill to Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                        language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language together; only the type slot takes a default, Undefined.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                                        skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill together; only the language defaults to Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                              conversationType As ConversationType, skill As Struct_Skill,
                              lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and language together; only the skill defaults to Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                              conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill; the state defaults to Initialized and the language to Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill,
                               lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type and language; the state defaults to Initialized and the skill to Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language,
                               lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Everything except the state comes from the caller. The state is forced to Initialized, so
    ''' another state requires the full-argument overload.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill,
                               language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with both state and type defaulted; the time stamp and both bounds pass
    ''' through unchanged.
    ''' </summary>
    Public Function AverageRejectedRate(timeStamp As TimeStamp, skill As Struct_Skill,
                               language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except the time stamp, which is Nothing; otherwise this matches the
    ''' full-argument overload.
    ''' </summary>
    Public Function AverageRejectedRate(conversationState As GeneralEnums.ConversationState,
                           conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State filter with bounds and no time stamp; a state of Initialized reproduces the
    ''' bounds-only overload and its cache entry.
    ''' </summary>
    Public Function AverageRejectedRate(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing,
                                      Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type filter with bounds and no time stamp; the state is Initialized and the skill and
    ''' language are Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing,
                                      Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill filter with bounds; no time stamp, and state and type at their defaults.
    ''' </summary>
    Public Function AverageRejectedRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill,
                                      Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language filter with bounds; no time stamp, and state and type at their defaults.
    ''' </summary>
    Public Function AverageRejectedRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing,
                                      language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type with bounds; the skill and language remain Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(conversationState As GeneralEnums.ConversationState,
                           conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and skill with bounds; the type falls back to Undefined and the language to Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(conversationState As GeneralEnums.ConversationState,
                                        skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and language with bounds; the type falls back to Undefined and the skill to Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(conversationState As GeneralEnums.ConversationState,
                                        language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with bounds; only the time stamp and type take defaults.
    ''' </summary>
    Public Function AverageRejectedRate(conversationState As GeneralEnums.ConversationState,
                                        skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill with bounds; the time stamp and language are Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(conversationState As GeneralEnums.ConversationState,
                              conversationType As ConversationType, skill As Struct_Skill,
                              lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and language with bounds; the time stamp and skill are Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(conversationState As GeneralEnums.ConversationState,
                              conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' With a lower bound of 0 this produces the same arguments as the type-skill-upper overload
    ''' near the top, so both share one cache entry.
    ''' </summary>
    Public Function AverageRejectedRate(conversationType As ConversationType, skill As Struct_Skill,
                               lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill,
                                      Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' With a lower bound of 0 this matches the type-language-upper overload near the top and
    ''' shares its cache entry.
    ''' </summary>
    Public Function AverageRejectedRate(conversationType As ConversationType, language As Struct_Language,
                               lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing,
                                      language, lower, upper)
    End Function

    ''' <summary>
    ''' With a lower bound of 0 this matches the type-skill-language-upper overload near the top and
    ''' shares its cache entry.
    ''' </summary>
    Public Function AverageRejectedRate(conversationType As ConversationType, skill As Struct_Skill,
                               language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill,
                                      language, lower, upper)
    End Function

    ''' <summary>
    ''' With a lower bound of 0 this matches the skill-language-upper overload near the top; passing
    ''' ConversationType.Undefined to the overload above also gives the same arguments.
    ''' </summary>
    Public Function AverageRejectedRate(skill As Struct_Skill, language As Struct_Language,
                               lower As Integer, upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill,
                                      language, lower, upper)
    End Function

    ''' <summary>
    ''' Serves every AverageRejectedRate overload. It looks up the seven values in
    ''' averageRejectedRateResults first. Only when no value is stored does it read the matching
    ''' entries, average their rejected counts within the bounds, scale that average, and store the
    ''' result. Any exception is traced and turned into 0, so a 0 can mean an empty selection, a
    ''' genuine zero, or a failure.
    ''' </summary>
    Private Function getAverageRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                              conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language,
                              lower As Integer, upper As Integer) As Double
        ' The Try covers key creation, the lookup, data reading, the histogram calls and the cache
        ' write, so a failure in getResultData or in Rejected is also absorbed here.
        Try
            ' TryGetValue fills this on a hit; otherwise it is computed below, and as a Double it
            ' starts at 0.
            Dim result As Double
            ' The key bundles all filters and both bounds, so a stored value is reused only when
            ' every part matches. The same key is also handed to getResultData, so the data
            ' selection and the cache entry come from identical values.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill,
                                              language, lower, upper)
            ' A hit returns at once without reading any entries; nothing in this method replaces a
            ' stored value except a fresh computation after a miss.
            If Not averageRejectedRateResults.TryGetValue(key, result) Then

                ' Each element pairs a statistics key with its entry; only the entry's
                ' OutcomeHistogram is read below.
                Dim data As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))

                ' The filtering by time stamp, state, type, skill and language happens inside
                ' getResultData, not here.
                data = getResultData(key)


                ' This guard keeps data.Count in the denominator nonzero and keeps Average away
                ' from an empty sequence.
                If data.Count > 0 Then
                    ' VB's / operator divides in floating point, so nothing is truncated. For
                    ' example, two entries whose Rejected(lower, upper) values are 4 and 6 average
                    ' to 5; with an EntryWidth of 10 the result is 5 / (2 * 10) = 0.25.
                    result = data.Average(Function(x) x.Value.OutcomeHistogram.Rejected(lower, upper)) / (data.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' An empty selection yields 0, and that 0 is stored in the cache like any
                    ' computed value.
                    result = 0
                End If

                ' The update function ignores the old value, so if another thread stored a result
                ' for the same key meanwhile, this thread's result overwrites it.
                averageRejectedRateResults.AddOrUpdate(key, result, Function(k, oldValue) result)
            End If
            ' On a hit this is the stored value; on a miss it is the value just stored.
            Return result
        Catch ex As Exception
            ' The error goes to the trace and the method continues to the fallback return instead
            ' of propagating the exception.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception. No cache write has happened in that case, so the next
        ' call with the same key computes again.
        Return 0
    End Function

#End Region

#End Region


#Region "unhandleds"

    ''' <summary>
    ''' Without an upper bound the range runs from 0 to Integer.MaxValue, the widest an Integer
    ''' bound allows. getUnhandled receives the same seven-value shape as the rejected-rate worker.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                              conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer

        Return getUnhandled(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every slot takes its default. A time stamp of Nothing passed to the time-stamp overload, or
    ''' an upper bound of Integer.MaxValue passed to the upper-only overload, produces the same
    ''' arguments.
    ''' </summary>
    Public Function Unhandled() As Integer
        Return getUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing,
                            Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp only; the state is Initialized, the type Undefined, and the skill and language
    ''' are Nothing.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing,
                            Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and state; a state of Initialized gives the same arguments as the time-stamp-only
    ''' overload.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Integer
        Return getUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and type; a type of Undefined gives the same arguments as the time-stamp-only
    ''' overload.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and skill, with the other filters defaulted and the full 0 to Integer.MaxValue
    ''' range.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Time stamp and language, with the other filters defaulted and the full range.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and type; the skill and language are Nothing.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
        Return getUnhandled(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and skill; the type falls back to Undefined.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill) As Integer
        Return getUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and language; the type falls back to Undefined.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language) As Integer
        Return getUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language; only the type takes its default.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill; only the language is Nothing.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getUnhandled(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and language; only the skill is Nothing.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getUnhandled(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill; the state defaults to Initialized.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and language; the state defaults to Initialized.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything but the state; the state is forced to Initialized.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language with both state and type defaulted.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' All filters except the time stamp, which is Nothing, over the full range.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getUnhandled(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State only; Initialized here gives the same arguments as the parameterless overload.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState) As Integer
        Return getUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type only; Undefined here gives the same arguments as the parameterless overload.
    ''' </summary>
    Public Function Unhandled(conversationType As ConversationType) As Integer
        Return getUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill only, with no time stamp and default state and type.
    ''' </summary>
    Public Function Unhandled(skill As Struct_Skill) As Integer
        Return getUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language only, with no time stamp and default state and type.
    ''' </summary>
    Public Function Unhandled(language As Struct_Language) As Integer
        Return getUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type; the skill and language are Nothing.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
        Return getUnhandled(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and skill; the type falls back to Undefined.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill) As Integer
        Return getUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and language; the type falls back to Undefined.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, language As Struct_Language) As Integer
        Return getUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language; the type falls back to Undefined.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and skill; the language is Nothing.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getUnhandled(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and language; the skill is Nothing.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getUnhandled(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill; the state defaults to Initialized.
    ''' </summary>
    Public Function Unhandled(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and language; the state defaults to Initialized.
    ''' </summary>
    Public Function Unhandled(conversationType As ConversationType, language As Struct_Language) As Integer
        Return getUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language; the state defaults to Initialized.
    ''' </summary>
    Public Function Unhandled(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language; state and type take their defaults.
    ''' </summary>
    Public Function Unhandled(skill As Struct_Skill, language As Struct_Language) As Integer
        Return getUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here on the overloads take an upper bound. No Unhandled overload takes a lower bound,
    ''' so getUnhandled is always called with 0 as the lower value.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                              skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer

        Return getUnhandled(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' An Integer argument selects this overload. Passing Integer.MaxValue makes it equivalent to
    ''' the parameterless overload.
    ''' </summary>
    Public Function Unhandled(upper As Integer) As Integer
        Return getUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp with an upper bound; all filters keep their defaults.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, upper As Integer) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and an upper bound; the type is Undefined.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and an upper bound; the state is Initialized.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and an upper bound.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, language and an upper bound.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and an upper bound; the skill and language are Nothing.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and an upper bound; the type is Undefined.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, language and an upper bound; the type is Undefined.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill, language and an upper bound; only the type is defaulted.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type, skill and an upper bound; the language is Nothing.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type, language and an upper bound; the skill is Nothing.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and an upper bound; the state is Initialized.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, language and an upper bound; the state is Initialized.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill, language and an upper bound; the state is Initialized.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill, language and an upper bound; state and type are defaulted.
    ''' </summary>
    Public Function Unhandled(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' All filters but the time stamp, with an upper bound; Integer.MaxValue here matches the
    ''' bound-free variant.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and an upper bound; no time stamp.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and an upper bound; no time stamp.
    ''' </summary>
    Public Function Unhandled(conversationType As ConversationType, upper As Integer) As Integer
        Return getUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and an upper bound; no time stamp.
    ''' </summary>
    Public Function Unhandled(skill As Struct_Skill, upper As Integer) As Integer
        Return getUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language and an upper bound; no time stamp.
    ''' </summary>
    Public Function Unhandled(language As Struct_Language, upper As Integer) As Integer
        Return getUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and an upper bound; the skill and language are Nothing.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and an upper bound; the type is Undefined.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State, language and an upper bound; the type is Undefined.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill, language and an upper bound; the type is Undefined.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, type, skill and an upper bound; the time stamp and language are Nothing.
    ''' </summary>
    Public Function Unhandled(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function


#End Region

#End Region

End Class
