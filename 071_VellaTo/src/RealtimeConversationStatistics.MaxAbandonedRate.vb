' Computes abandoned-conversation rates filtered by any mix of time stamp, conversation state,
' conversation type, skill and language, plus a lower and upper bound that are passed to the
' outcome histograms. Each public MaxAbandonedRate and MinAbandonedRate overload fills the filters
' it does not take with fixed defaults and forwards to one private worker. The defaults are
' Nothing, ConversationState.Initialized and ConversationType.Undefined, and MinAbandonedRate also
' uses bounds 0 and Integer.MaxValue where none are given. getMaxAbandonedRate packs the seven
' values into a CacheKeyWithBounds, answers repeats from the shared MaxAbandonedRateResults cache,
' and otherwise derives the rate from getResultData and stores it. Overloads that resolve to the
' same seven values therefore share one cached result.
Imports System.Collections.Concurrent 
Imports wellevex.Messaging
Imports wellevex.Messaging.MessageBase
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeConversationStatistics
    
#Region "MaxAbandonedRate"


    ''' <summary>
    ''' Language filter with a time stamp and bounds. The state becomes
    ''' ConversationState.Initialized, the type ConversationType.Undefined and the skill Nothing.
    ''' These are the same defaults every overload in this region uses for a filter it does not
    ''' take.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp as TimeStamp,
                               language As VellaTo.GeneralDefinitions.Struct_Language,
                               lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined,
                               Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type filter. Skill and language both go in as Nothing, so this key differs from
    ''' any call that names a skill or language, even when state, type and bounds match.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp as TimeStamp,
                                conversationState As ConversationState, conversationtype As ConversationType,
                               lower As Integer, upper As Integer) As Double
        ' conversationType here binds to the conversationtype parameter, because Visual Basic
        ' names are case-insensitive.
        Return getMaxAbandonedRate(timeStamp, conversationState, conversationType,
                               Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State plus skill. The type falls back to ConversationType.Undefined and the language to
    ''' Nothing before forwarding.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp as TimeStamp,
                               conversationState As ConversationState,
                               skill As Struct_Skill,
                               lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, ConversationType.Undefined,
                               skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State plus language. The type defaults to ConversationType.Undefined and the skill to
    ''' Nothing.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp as TimeStamp,
                              conversationState As ConversationState,
                              language As VellaTo.GeneralDefinitions.Struct_Language,
                              lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, ConversationType.Undefined,
                               Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, skill and language together. Only the conversation type is left at its
    ''' ConversationType.Undefined default.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp as TimeStamp,
                             conversationState As ConversationState,
                             skill As Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language,
                             lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, ConversationType.Undefined,
                               skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and skill with a time stamp. Language is the only filter passed as Nothing.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp as TimeStamp,
                             conversationState As ConversationState, conversationType As conversationType,
                             skill As Struct_Skill,
                             lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, conversationType,
                               skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and language with a time stamp. Skill is the only filter passed as Nothing.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp as TimeStamp,
                             conversationState As ConversationState, conversationType As conversationType,
                             language As VellaTo.GeneralDefinitions.Struct_Language,
                             lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, conversationType,
                               Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type plus skill. No state is taken, so ConversationState.Initialized is supplied; a caller
    ''' wanting another state must use an overload with a state parameter.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp as TimeStamp,
                            conversationType As ConversationType,
                            skill As Struct_Skill,
                            lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(timeStamp, ConversationState.Initialized, conversationType,
                               skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type plus language. The state becomes ConversationState.Initialized and the skill Nothing.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp as TimeStamp,
                           conversationType As ConversationType,
                           language As VellaTo.GeneralDefinitions.Struct_Language,
                           lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(timeStamp, ConversationState.Initialized, conversationType,
                               Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language. The state is the only value filled in, as
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp as TimeStamp,
                           conversationType As ConversationType,
                           skill As Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language,
                           lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(timeStamp, ConversationState.Initialized, conversationType,
                               skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language with a time stamp. State and type take their defaults.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp as TimeStamp,
                          skill As Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language,
                          lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined,
                               skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' From here on the MaxAbandonedRate overloads take no time stamp and pass Nothing in its
    ''' place, and that Nothing becomes part of the cache key like any other value. This one takes
    ''' every other filter, so apart from the time stamp it is the fullest form.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As ConversationState, conversationtype As ConversationType,
                          skill As Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language,
                          lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, conversationType,
                               skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State only, with Nothing for time stamp, skill and language and ConversationType.Undefined
    ''' for the type.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As ConversationState,
                               lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, ConversationType.Undefined,
                               Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type only. A ConversationType argument picks this overload rather than the state one,
    ''' because the two enums are distinct parameter types.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationtype As ConversationType, 
                               lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, ConversationState.Initialized, conversationType,
                               Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill only; every other filter takes its default.
    ''' </summary>
    Public Function MaxAbandonedRate(skill As Struct_Skill,
                           lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined,
                               skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language only; every other filter takes its default.
    ''' </summary>
    Public Function MaxAbandonedRate(language As VellaTo.GeneralDefinitions.Struct_Language,
                           lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined,
                               Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type without a time stamp, so the key carries Nothing for time stamp, skill and
    ''' language.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As ConversationState, conversationtype As ConversationType,
                              lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, conversationType,
                               Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State plus skill without a time stamp; type and language take their defaults.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As ConversationState, skill As Struct_Skill,
                             lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, ConversationType.Undefined,
                               skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State plus language without a time stamp; type and skill take their defaults.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As ConversationState, language As VellaTo.GeneralDefinitions.Struct_Language,
                             lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, ConversationType.Undefined,
                               Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, skill and language; the type is the only filter defaulted besides the time stamp.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As ConversationState, skill As Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language,
                             lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, ConversationType.Undefined,
                               skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and skill; language and time stamp go in as Nothing.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As ConversationState, conversationtype As ConversationType,
                            skill As Struct_Skill,
                            lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, conversationType,
                               skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and language; skill and time stamp go in as Nothing.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As ConversationState, conversationtype As ConversationType,
                            language As VellaTo.GeneralDefinitions.Struct_Language,
                            lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, conversationType,
                               Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type plus skill. The state is forced to ConversationState.Initialized because no state
    ''' parameter exists here.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationType As ConversationType, skill As Struct_Skill,
                           lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, ConversationState.Initialized, conversationType,
                               skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type plus language, with the state forced to ConversationState.Initialized.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language,
                           lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, ConversationState.Initialized, conversationType,
                               Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language; the state is the only filter filled in apart from the time stamp.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationType As ConversationType, skill As Struct_Skill,
                           language As VellaTo.GeneralDefinitions.Struct_Language,
                           lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, ConversationState.Initialized, conversationType,
                               skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language; state, type and time stamp take their defaults.
    ''' </summary>
    Public Function MaxAbandonedRate(skill As Struct_Skill,
                           language As VellaTo.GeneralDefinitions.Struct_Language,
                           lower As Integer, upper As Integer) As Double
        Return getMaxAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined,
                                   skill, language, lower, upper)
       
    End Function
    ''' <summary>
    ''' Shared worker for every MaxAbandonedRate overload. It finds the largest Abandoned(lower,
    ''' upper) value among the entries that getResultData yields for the key. That maximum is
    ''' divided by the entry count times StatisticsConfiguration.EntryWidth. The result is 0 when
    ''' there are no entries or when anything throws. The parameter named ConversationState holds
    ''' the state value passed in.
    ''' </summary>
    Private Function getMaxAbandonedRate(timeStamp as TimeStamp, ConversationState As ConversationState,
                               conversationtype As ConversationType,
                               skill As Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language,
                               lower As Integer, upper As Integer) As Double
        ' The Try covers key construction, the data fetch and the histogram calls, so a failure in
        ' any of them ends at the Catch instead of reaching the caller.
        Try
            Dim result As Double
            ' The key holds all seven arguments, bounds included. The same skill queried with
            ' bounds (0, 30) and (0, 60) is therefore computed and cached as two separate entries.
            Dim cachekey = new CacheKeyWithBounds (timeStamp, ConversationState, conversationType, skill, language, lower, upper)
            ' On a hit, TryGetValue fills result and it is returned directly without calling
            ' getResultData. On a miss, result stays at its default until it is set below.
            If Not MaxAbandonedRateResults.TryGetValue(cachekey, result) Then
                ' getResultData receives the whole key. The code below relies only on the returned
                ' collection having a Count and items that expose Value.OutcomeHistogram.
                Dim Data =getResultData(cachekey)
                ' The count check is needed because Max over an empty sequence of values throws
                ' rather than returning a default.
                If Data.Count > 0 Then
                    ' Worked example: with 4 entries, EntryWidth 15 and per-entry Abandoned(lower,
                    ' upper) values 2, 6, 3 and 0, the maximum 6 is divided by 4 * 15 = 60, giving
                    ' 0.1. The / operator does not perform integer division in Visual Basic, so
                    ' integer operands are not truncated.
                    result = Data.Max(function(pair) pair.Value.OutcomeHistogram.Abandoned(lower, upper)) / (Data.Count * StatisticsConfiguration.EntryWidth)
                    
                Else
                    ' No entries match this filter, so the rate is 0, and that 0 is cached like
                    ' any computed value.
                    result = 0
                End If
                ' AddOrUpdate stores the value whether or not another thread added the same key
                ' after the TryGetValue miss, because the update function discards the existing
                ' value and keeps this call's result. This method never removes or refreshes an
                ' entry, so later calls with an equal key get this value back.
                MaxAbandonedRateResults.AddOrUpdate(cachekey, result, Function(key, value) result)
            End If
            ' Reached for both cache hits and freshly computed values.
            Return result
            
        Catch ex As Exception
            ' The exception is logged through GeneralTrace and swallowed. Nothing is cached on
            ' this path, so the next call with the same key computes again.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception. Callers see the same 0 for a failure as for a filter
        ' with no entries.
        Return 0
    End Function
#End Region
#Region "MinAbandonedRate"
    ''' <summary>
    ''' The MinAbandonedRate overloads in this first group take no bounds and always pass lower 0
    ''' and upper Integer.MaxValue, the widest range an Integer allows. This one takes every filter
    ''' and adds only those bounds.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, conversationState As ConversationState,
                               conversationtype As ConversationType,
                               skill As Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' No arguments at all, so every filter takes its default. The call becomes
    ''' getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined,
    ''' Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinAbandonedRate() As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined,
                               Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp only; the other filters and both bounds take their defaults.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined,
                               Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and state. Type, skill and language take their defaults, and the bounds span 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, conversationState As ConversationState) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and type, with the state forced to ConversationState.Initialized.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, conversationtype As ConversationType) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and skill; state and type are defaulted and language is Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, skill As Struct_Skill) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill,
                                   Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and language; state and type are defaulted and skill is Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined,
                                   Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and type; skill and language go in as Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, conversationState As ConversationState,
                               conversationtype As ConversationType) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and skill; the type is ConversationType.Undefined and language is Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and language; the type is ConversationType.Undefined and skill is Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, conversationState As ConversationState, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill and language; only the type is defaulted.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, conversationState As ConversationState, skill As Struct_Skill,
                             language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and skill; only the language is Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, conversationState As ConversationState, conversationtype As ConversationType,
                            skill As Struct_Skill) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and language; only the skill is Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, conversationState As ConversationState, conversationtype As ConversationType,
                            language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, conversationType, Nothing, language, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, type and skill. The state is ConversationState.Initialized because no state is
    ''' taken.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, conversationType As ConversationType,
                           skill As Struct_Skill) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, type and language, with the state fixed at ConversationState.Initialized.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, conversationType As ConversationType,
                           language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, type, skill and language; the state is the only defaulted filter.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, conversationType As ConversationType, skill As Struct_Skill,
                           language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language; state and type take their defaults.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp as TimeStamp, skill As Struct_Skill,
                          language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Same filters as the full overload at the top of this group, but with Nothing for the time
    ''' stamp. The overloads that follow in this group likewise drop the time stamp.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState,
                                conversationtype As ConversationType,
                                skill As Struct_Skill,
                                language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' State only, over the full range of bounds. A ConversationState argument selects this
    ''' overload, while a plain Integer selects the upper-bound overload further down.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState) As Double
        Return getMinAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type only, with the state fixed at ConversationState.Initialized.
    ''' </summary>
    Public Function MinAbandonedRate(conversationType As ConversationType) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, conversationType,
                                   Nothing, Nothing, 0, Integer.MaxValue)
    End Function   
    ''' <summary>
    ''' Skill only; every other filter and both bounds take their defaults.
    ''' </summary>
    Public Function MinAbandonedRate(skill As Struct_Skill) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill,
                                   Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Language only; every other filter and both bounds take their defaults.
    ''' </summary>
    Public Function MinAbandonedRate(language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined,
                                   Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type; skill, language and time stamp go in as Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState,
                                conversationtype As ConversationType) As Double
        Return getMinAbandonedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and skill; the type is ConversationType.Undefined.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getMinAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and language; the type is ConversationType.Undefined.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, skill and language; only the type is defaulted.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, skill As Struct_Skill,
                             language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and skill; only the language is Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, conversationtype As ConversationType,
                            skill As Struct_Skill) As Double
        Return getMinAbandonedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and language; only the skill is Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, conversationtype As ConversationType,
                            language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(Nothing, conversationState, conversationType, Nothing, language, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and skill, with the state fixed at ConversationState.Initialized.
    ''' </summary>
    Public Function MinAbandonedRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and language, with the state fixed at ConversationState.Initialized.
    ''' </summary>
    Public Function MinAbandonedRate(conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0,
                                   Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language; the state is the only defaulted filter.
    ''' </summary>
    Public Function MinAbandonedRate(conversationType As ConversationType, skill As Struct_Skill,
                           language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0,
                                   Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language; state and type take their defaults.
    ''' </summary>
    Public Function MinAbandonedRate(skill As Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0,
                                   Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This second group takes an upper bound from the caller but always passes 0 as the lower
    ''' bound. This one takes every filter, so only the lower bound is filled in.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                               conversationtype As ConversationType,
                               skill As Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language,
                               upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' A single Integer argument binds here as the upper bound, with lower 0 and every filter at
    ''' its default.
    ''' </summary>
    Public Function MinAbandonedRate(upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined,
                               Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp and upper bound; the other filters take their defaults.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined,
                               Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and upper bound; type, skill and language take their defaults.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                               upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type and upper bound, with the state fixed at ConversationState.Initialized.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationtype As ConversationType,
                               upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and upper bound; state and type are defaulted.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill,
                           upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill,
                                   Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, language and upper bound; state and type are defaulted.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, language As VellaTo.GeneralDefinitions.Struct_Language,
                           upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined,
                                   Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and upper bound; skill and language are Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                conversationtype As ConversationType,
                               upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill and upper bound; the type is ConversationType.Undefined.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill,
                             upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, language and upper bound; the type is ConversationType.Undefined.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As VellaTo.GeneralDefinitions.Struct_Language,
                                  upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill, language and upper bound; only the type is defaulted.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill,
                             language As VellaTo.GeneralDefinitions.Struct_Language,
                             upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type, skill and upper bound; only the language is Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationtype As ConversationType,
                            skill As Struct_Skill,
                            upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type, language and upper bound; only the skill is Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                            conversationtype As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language,
                            upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, conversationType, Nothing, language, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, skill and upper bound, with the state fixed at
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill,
                           upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, language and upper bound, with the state fixed at
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType,
                           language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, skill, language and upper bound; the state is the only defaulted filter.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill,
                           language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill, language and upper bound; state and type take their defaults.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill,
                          language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function



    ''' <summary>
    ''' From here on the upper-bound overloads take no time stamp, so Nothing is passed in its
    ''' place. This one carries every other filter.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState,
                                conversationtype As ConversationType,
                                skill As Struct_Skill,
                                language As VellaTo.GeneralDefinitions.Struct_Language,
                                upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State plus upper bound. Two Integer arguments do not reach this overload; they bind to the
    ''' lower/upper overload at the end, which matches them exactly.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Type plus upper bound, with the state fixed at ConversationState.Initialized.
    ''' </summary>
    Public Function MinAbandonedRate(conversationType As ConversationType, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, conversationType,
                                   Nothing, Nothing, 0, upper)
    End Function   
    ''' <summary>
    ''' Worked example: MinAbandonedRate(skill, 30) forwards as getMinAbandonedRate(Nothing,
    ''' ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, 30).
    ''' </summary>
    Public Function MinAbandonedRate(skill As Struct_Skill, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill,
                                   Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language plus upper bound; every other filter takes its default.
    ''' </summary>
    Public Function MinAbandonedRate(language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined,
                                   Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, type and upper bound; skill and language are Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState,
                                conversationtype As ConversationType,
                               upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill and upper bound; the type is ConversationType.Undefined.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, skill As Struct_Skill,
                             upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' State, language and upper bound; the type is ConversationType.Undefined.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, language As VellaTo.GeneralDefinitions.Struct_Language,
                                  upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' State, skill, language and upper bound; only the type is defaulted.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, skill As Struct_Skill,
                             language As VellaTo.GeneralDefinitions.Struct_Language,
                             upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' State, type, skill and upper bound; only the language is Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, conversationtype As ConversationType,
                            skill As Struct_Skill,
                            upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State, type, language and upper bound; only the skill is Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, conversationtype As ConversationType,
                            language As VellaTo.GeneralDefinitions.Struct_Language,
                            upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, conversationType, Nothing, language, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Type, skill and upper bound, with the state fixed at ConversationState.Initialized.
    ''' </summary>
    Public Function MinAbandonedRate(conversationType As ConversationType, skill As Struct_Skill,
                           upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Type, language and upper bound, with the state fixed at ConversationState.Initialized.
    ''' </summary>
    Public Function MinAbandonedRate(conversationType As ConversationType,
                           language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Type, skill, language and upper bound; the state is the only defaulted filter.
    ''' </summary>
    Public Function MinAbandonedRate(conversationType As ConversationType, skill As Struct_Skill,
                           language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0,
                                   upper)
    End Function
    ''' <summary>
    ''' Skill, language and upper bound; state and type take their defaults.
    ''' </summary>
    Public Function MinAbandonedRate(skill As Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the only MinAbandonedRate overload that forwards every filter and both caller bounds
    ''' unchanged.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                               conversationtype As ConversationType,
                               skill As Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language,
                               lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Both bounds come from the caller and every filter takes its default. MinAbandonedRate(10,
    ''' 60) forwards as getMinAbandonedRate(Nothing, ConversationState.Initialized,
    ''' ConversationType.Undefined, Nothing, Nothing, 10, 60).
    ''' </summary>
    Public Function MinAbandonedRate(lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined,
                               Nothing, Nothing, lower, upper)
    End Function

#End Region    
End Class
