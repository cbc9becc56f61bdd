Imports System.Collections.Concurrent
Imports System.Xml.Serialization
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.Outlook.Native
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.RealTime.RealTimeEvents
Imports VellaTo.RealTime.RealTimeStatistics.PartialConversationStatistics
Imports VellaTo.RealTime.RealTimeStatistics.RealtimeConversationStatisticsDefinitions
Imports VellaTo.RealTime.RealTimeStatistics.RealTimeStatisticsEvents
Imports VellaTo.StateMachines.StateModels
Imports VellaTo.StateMachines.StateModels.StateModelRelated
Imports VellaTo.StateMachines.StateModels.StateModelRelated.StateModelDefinitions
Imports VellaTo.WebServiceArgument.Statistics
Imports VellaTo.WebServiceBase.WebServiceBaseEnums
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics


#Region "Rate"

    ''' <summary>
    ''' Calculates rate: 
    '''     Scaled to total conversation count (= rated)
    ''' </summary>
    Public Function Rate(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Time stamp, state and type are fixed to Nothing, ConversationState.Initialized and
        ' ConversationType.Undefined. These are the same values the MaxRate overloads use when
        ' those arguments are omitted. Skill, language and both bounds are passed through
        ' unchanged. Repeated calls with equal arguments are answered from RateResults.
        Return getRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function


    ''' <summary>
    ''' Worker behind Rate. It computes the mean conversation count per entry for one filter set,
    ''' divided by StatisticsConfiguration.EntryWidth, and caches it per argument set in
    ''' RateResults. It returns 0 both for an empty selection and after a traced failure.
    ''' </summary>
    Private Function getRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Try
            ' The key holds all seven arguments, including both bounds. Two queries that differ
            ' only in lower or upper are therefore computed and cached separately. Whether two
            ' keys count as the same entry depends on the equality of CacheKeyWithBounds.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            Dim result As Double
            ' A cache hit returns the stored value without calling getResultData again. Nothing in
            ' this method removes or refreshes an entry, so a key keeps its first computed rate
            ' for as long as the entry stays in RateResults.
            If Not _
                Me.RateResults.TryGetValue(key, _
                                           result) Then


                ' The same key object both selects the data and indexes the cache, so a cached
                ' value always belongs to the filter it was computed for.
                Dim resultData As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = Me.getResultData(key)
                ' Guards the division. With no entries the denominator would be 0, and because the
                ' division is floating point the result would be NaN rather than an exception. An
                ' empty selection therefore yields 0 instead.
                If resultData.Count() > 0 Then
                    ' The VB "/" operator always divides in floating point, so integer counts are
                    ' not truncated. Example: three entries with counts 4, 6 and 2 and an
                    ' EntryWidth of 5 give 12 / (3 * 5) = 0.8, not 0. The result is the mean count
                    ' per entry, divided by the entry width.
                    result = (From entry As KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry) In resultData
                             Select entry.Value.OutcomeHistogram.Count(lower, upper)).Sum() / (resultData.Count() * Me.StatisticsConfiguration.EntryWidth)
                Else
                    ' An empty selection is cached as 0 as well. Later calls for this key return 0
                    ' from the cache without selecting the data again.
                    result = 0
                End If

                ' AddOrUpdate is used rather than TryAdd. If another thread cached the same key
                ' after the miss above, this call's value replaces it. Both values come from the
                ' same key, so the cache keeps whichever finished last, and this call returns its
                ' own result either way.
                Me.RateResults.AddOrUpdate(key, result, Function(existingKey As CacheKeyWithBounds, existingValue As Double)
                                                            Return result
                                                        End Function)
            End If

            Return result


        Catch ex As Exception
            ' Any exception here is traced and swallowed. That covers building the key,
            ' getResultData, the sum and the cache calls. The store is the last step before
            ' returning, so a failure caches nothing and the next call for the same key computes
            ' again.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Reached only after an exception. Callers then see 0, the same value as an empty
        ' selection, and cannot tell the two apart from the return value alone.
        Return 0

    End Function

#End Region

#Region "MaxRate"


    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language) As Double

        ' All overloads keep the same parameter order: timeStamp, conversationState,
        ' conversationType, skill, language, lower, upper. Each combination of parameter types
        ' appears once, so a new overload must not repeat an existing type sequence. Overloads
        ' that take no bounds always pass 0 and Integer.MaxValue.
        Return getMaxRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate() As Double

        ' Every filter takes its default here: a Nothing time stamp,
        ' ConversationState.Initialized, ConversationType.Undefined, Nothing for skill and
        ' language, and bounds 0 and Integer.MaxValue (2147483647). Every other overload differs
        ' from this call only in the arguments it names. For example,
        ' MaxRate(ConversationState.Initialized), MaxRate(ConversationType.Undefined),
        ' MaxRate(Integer.MaxValue) and MaxRate(0, Integer.MaxValue) all make exactly this call.
        Return getMaxRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp) As Double

        ' Same call as MaxRate(timeStamp, Integer.MaxValue) and MaxRate(timeStamp, 0,
        ' Integer.MaxValue). All other filters keep their defaults.
        Return getMaxRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState) As Double

        ' Same call as MaxRate(timeStamp, conversationState, Integer.MaxValue). Passing
        ' ConversationState.Initialized makes it identical to MaxRate(timeStamp).
        Return getMaxRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationType As conversationType) As Double

        ' Passing ConversationType.Undefined makes this identical to MaxRate(timeStamp). This
        ' overload and the state one differ only by the enum type of the second argument.
        Return getMaxRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal skill As Struct_Skill) As Double

        ' Skill and language are separate types, so MaxRate(timeStamp, skill) and
        ' MaxRate(timeStamp, language) resolve by the argument's type alone.
        Return getMaxRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal language As Struct_Language) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As conversationState, _
                            ByVal conversationType As conversationType) As Double

        Return getMaxRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As conversationState, _
                            ByVal skill As Struct_Skill) As Double

        Return getMaxRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As conversationState, _
                            ByVal language As Struct_Language) As Double


        Return getMaxRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As conversationState, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language) As Double

        Return getMaxRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As conversationState, _
                            ByVal conversationType As conversationType, _
                            ByVal skill As Struct_Skill) As Double

        Return getMaxRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As conversationState, _
                            ByVal conversationType As conversationType, _
                            ByVal language As Struct_Language) As Double

        Return getMaxRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationType As conversationType, _
                            ByVal skill As Struct_Skill) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationType As conversationType, _
                            ByVal language As Struct_Language) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationType As conversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language) As Double

        ' The time stamp is the only default here. The other four filters come from the caller,
        ' and the bounds are 0 and Integer.MaxValue.
        Return getMaxRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState) As Double

        ' With ConversationState.Initialized this is the same call as MaxRate(), because that
        ' state is also the default.
        Return getMaxRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationType As conversationType) As Double

        ' With ConversationType.Undefined this is the same call as MaxRate(), because that type is
        ' also the default.
        Return getMaxRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal skill As Struct_Skill) As Double

        Return getMaxRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal language As Struct_Language) As Double

        Return getMaxRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As conversationState, _
                            ByVal conversationType As conversationType) As Double

        Return getMaxRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As conversationState, _
                            ByVal skill As Struct_Skill) As Double


        Return getMaxRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As conversationState, _
                            ByVal language As Struct_Language) As Double

        Return getMaxRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As conversationState, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language) As Double

        Return getMaxRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As conversationState, _
                            ByVal conversationType As conversationType, _
                            ByVal skill As Struct_Skill) As Double

        Return getMaxRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As conversationState, _
                            ByVal conversationType As conversationType, _
                            ByVal language As Struct_Language) As Double

        Return getMaxRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationType As conversationType, _
                            ByVal skill As Struct_Skill) As Double

        Return getMaxRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationType As ConversationType, _
                            ByVal language As Struct_Language) As Double

        Return getMaxRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationType As conversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language) As Double

        Return getMaxRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language) As Double

        Return getMaxRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        ' From here on, the overloads take an upper bound only, and lower is always 0. With all
        ' five filters given, this forwards them unchanged.
        Return getMaxRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function


    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal upper As Integer) As Double

        ' A single Integer argument binds here rather than to MaxRate(ConversationState) or
        ' MaxRate(ConversationType). Integer matches this parameter exactly, while reaching an
        ' enum parameter would need a conversion. Pass an enum-typed value to reach those
        ' overloads.
        Return getMaxRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                                  ByVal upper As Integer) As Double

        ' Same call as MaxRate(timeStamp, 0, upper).
        Return getMaxRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal upper As Integer) As Double

        ' Same call as MaxRate(timeStamp, conversationState, 0, upper). With upper set to
        ' Integer.MaxValue it equals MaxRate(timeStamp, conversationState).
        Return getMaxRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationType As conversationType, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function


    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal skill As Struct_Skill, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal skill As Struct_Skill, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, conversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationType As ConversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationType As conversationType, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double


        Return getMaxRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationType As conversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState, _
                            ByVal upper As Integer) As Double

        ' A (ConversationState, Integer) argument pair binds here. Two Integers bind to
        ' MaxRate(lower, upper) instead, so the first argument's type decides whether it is read
        ' as a state or as a lower bound.
        Return getMaxRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationType As conversationType, _
                            ByVal upper As Integer) As Double

        ' A (ConversationType, Integer) argument pair binds here. As with the state overload, two
        ' plain Integers go to MaxRate(lower, upper).
        Return getMaxRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal skill As Struct_Skill, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double


        Return getMaxRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function


    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As conversationState, _
                            ByVal skill As Struct_Skill, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As conversationState, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As conversationState, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As conversationState, _
                            ByVal conversationType As conversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As conversationState, _
                            ByVal conversationType As conversationType, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationType As conversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal upper As Integer) As Double


        Return getMaxRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationType As ConversationType, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationType As conversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double


        Return getMaxRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        ' The only overloads that pass a caller's lower bound are the ones taking both lower and
        ' upper. This one, with all seven arguments, forwards everything unchanged.
        Return getMaxRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        ' Two Integer arguments bind here, with lower first and upper second. They do not bind to
        ' the (ConversationState, upper) or (ConversationType, upper) overloads, because both
        ' Integers match exactly. MaxRate(0, Integer.MaxValue) equals MaxRate().
        Return getMaxRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)


    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        ' With lower 0 this equals MaxRate(timeStamp, upper). With 0 and Integer.MaxValue it
        ' equals MaxRate(timeStamp).
        Return getMaxRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationType As conversationType, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function


    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal skill As Struct_Skill, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal skill As Struct_Skill, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationType As ConversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationType As ConversationType, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal conversationType As ConversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal timeStamp As TimeStamp, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        ' A (ConversationState, Integer, Integer) argument list binds here. Three plain Integers
        ' match no overload, since no overload takes three Integers.
        Return getMaxRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationType As conversationType, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        ' Passing ConversationType.Undefined makes this the same call as MaxRate(lower, upper).
        Return getMaxRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal skill As Struct_Skill, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double


        Return getMaxRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
   
    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState, _
                            ByVal skill As Struct_Skill, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationState As ConversationState, _
                            ByVal conversationType As ConversationType, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        Return getMaxRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationType As conversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double


        Return getMaxRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationType As ConversationType, _
                                  ByVal language As Struct_Language, _
                                  ByVal lower As Integer, _
                                  ByVal upper As Integer) As Double
        

        Return getMaxRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal conversationType As conversationType, _
                            ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double


        Return getMaxRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
   
    End Function


    ''' <summary>
    ''' Returns the max rate found within the given interval (integer borders overall values and branches).
    ''' ({Overall} + {Extension} + {Initializersource} + {InitializationCallID} + {InitializationTextID})
    ''' </summary>
    Public Function MaxRate(ByVal skill As Struct_Skill, _
                            ByVal language As Struct_Language, _
                            ByVal lower As Integer, _
                            ByVal upper As Integer) As Double

        ' Last of the lower-and-upper family. Like the others, it defaults only the filters it
        ' does not name: a Nothing time stamp, ConversationState.Initialized and
        ' ConversationType.Undefined.
        Return getMaxRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function


#End Region

End Class
