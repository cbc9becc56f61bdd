' Computes the average of each matching statistics entry's OutcomeHistogram.Pushed value and
' forwards a parallel set of maximum queries. Both can be narrowed by any mix of time stamp,
' conversation state, conversation type, skill and language, and bounded by a lower and upper
' value. Every public overload fills the filters it does not take with the same defaults (Nothing
' for time stamp, skill and language, Initialized for state, Undefined for type, 0 for lower) and
' forwards to one private worker, so overloads that differ only in omitted arguments reach the
' worker with identical inputs. The average worker turns all seven inputs into a bounded cache key
' and answers from averagePushedResults when that key is present. Otherwise it asks getResultData
' for the matching entries, averages them and stores the result. The maximum overloads pass 0 as
' the lower bound, use Integer.MaxValue when no upper bound is given, and hand off to
' getMaxPushed.
Imports RentaRen
Imports System.Collections.Concurrent
Imports wellevex.Data

Partial Public Class RealtimeConversationStatistics
#Region "Members"
#End Region

#Region "Push"
    ''' <summary>
    ''' Keeps all four filters but fixes the lower bound at 0, so it returns what the (state, type,
    ''' skill, language, lower, upper) overload returns when called with lower = 0.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  conversationType As ConversationType,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  language As VellaTo.GeneralDefinitions.Struct_Language,
                                  upper As Integer) As Double
        ' Nothing fills the time stamp slot, which is the same value the time-stamped full
        ' overload forwards when a caller passes Nothing, so both calls reach the worker with
        ' identical arguments.
        Return getAveragePushed(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State-only query: AveragePushed(s, 10) forwards (Nothing, s, Undefined, Nothing, Nothing, 0,
    ''' 10), exactly what AveragePushed(s, 0, 10) forwards.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type-only query. The state slot gets Initialized, so this cannot be told apart from the
    ''' (state, type, upper) overload called with Initialized as the state.
    ''' </summary>
    Public Function AveragePushed(conversationType As ConversationType, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill-only query. The worker sees (Nothing, Initialized, Undefined, skill, Nothing, 0,
    ''' upper), the same arguments as the (skill, lower, upper) overload with lower = 0.
    ''' </summary>
    Public Function AveragePushed(skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language-only query. With upper = 7 the matched entries are averaged on Pushed(0, 7).
    ''' </summary>
    Public Function AveragePushed(language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State and type, with skill and language left as Nothing. Equal to the (state, type, skill,
    ''' language, upper) overload given Nothing for both.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  conversationType As ConversationType, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State and skill. The type becomes Undefined and the language Nothing before forwarding, so
    ''' this matches the three-filter (state, skill, language, upper) overload called with Nothing
    ''' as the language.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State and language. This mirrors the state-and-skill form with Nothing moved into the skill
    ''' slot.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Only the type is defaulted here, to Undefined, which is what a caller gets by passing
    ''' ConversationType.Undefined to the four-filter upper overload.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, type and skill. The language is Nothing, so this equals the four-filter upper
    ''' overload called with Nothing as the language.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  conversationType As ConversationType,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State, type and language. The skill is Nothing and the bounds are 0 and upper.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  conversationType As ConversationType,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type and skill. The state falls back to Initialized and the language to Nothing.
    ''' </summary>
    Public Function AveragePushed(conversationType As ConversationType,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type and language. The state falls back to Initialized and the skill to Nothing, with lower
    ''' fixed at 0.
    ''' </summary>
    Public Function AveragePushed(conversationType As ConversationType,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Every filter except the state, which becomes Initialized. Passing Initialized explicitly to
    ''' the four-filter upper overload yields the same arguments.
    ''' </summary>
    Public Function AveragePushed(conversationType As ConversationType,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language only. State and type take Initialized and Undefined, the defaults used
    ''' throughout this file.
    ''' </summary>
    Public Function AveragePushed(skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Full form: every argument reaches the worker unchanged. The other AveragePushed overloads
    ''' are shorthands that substitute defaults for whatever they omit.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  conversationState As VellaTo.GeneralEnums.ConversationState,
                                  conversationType As ConversationType,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  language As VellaTo.GeneralDefinitions.Struct_Language,
                                  lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Bounds without filters. AveragePushed(2, 5) averages Pushed(2, 5) over the entries
    ''' getResultData returns for an all-default key.
    ''' </summary>
    Public Function AveragePushed(lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and bounds only. Every other filter slot gets its default, so this is the
    ''' bounds-only query above with the time stamp added.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and state. The type becomes Undefined, and skill and language are Nothing.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  conversationState As VellaTo.GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and type. The state becomes Initialized, so an explicit Initialized passed to the
    ''' time-stamp/state/type overload is equivalent.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and skill. The language stays Nothing and the caller chooses both bounds.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and language. The skill is Nothing, and state and type take Initialized and
    ''' Undefined.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and type. Skill and language are forwarded as Nothing.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  conversationState As VellaTo.GeneralEnums.ConversationState,
                                  conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and skill. The type defaults to Undefined and the language to Nothing.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  conversationState As VellaTo.GeneralEnums.ConversationState,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and language. The type is Undefined and the skill Nothing.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  conversationState As VellaTo.GeneralEnums.ConversationState,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp with state, skill and language. Only the type is filled in, with Undefined.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  conversationState As VellaTo.GeneralEnums.ConversationState,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  language As VellaTo.GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As Double
        Return getAveragePushed(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and skill. Only the language is filled in, with Nothing, matching
    ''' the full form given Nothing there.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  conversationState As VellaTo.GeneralEnums.ConversationState,
                                  conversationType As ConversationType,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and language. Only the skill is filled in, with Nothing.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  conversationState As VellaTo.GeneralEnums.ConversationState,
                                  conversationType As ConversationType,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type and skill. The state is Initialized and the language Nothing.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  conversationType As ConversationType,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type and language. The state is Initialized and the skill Nothing.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  conversationType As ConversationType,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, skill and language. Only the state is filled in, with Initialized.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  conversationType As ConversationType,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language. State and type take Initialized and Undefined.
    ''' </summary>
    Public Function AveragePushed(timeStamp As TimeStamp,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' All four filters and both bounds but no time stamp. This is the full form called with
    ''' Nothing as the time stamp.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  conversationType As ConversationType,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State with explicit bounds. With lower = 0 it forwards exactly what the state-and-upper
    ''' overload forwards.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type with explicit bounds. For lower = 3 and upper = 8 the worker averages Pushed(3, 8) over
    ''' the entries returned for state Initialized and this type.
    ''' </summary>
    Public Function AveragePushed(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill with explicit bounds. Setting lower = 0 reduces it to the skill-and-upper overload.
    ''' </summary>
    Public Function AveragePushed(skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language with explicit bounds. Setting lower = 0 reduces it to the language-and-upper
    ''' overload.
    ''' </summary>
    Public Function AveragePushed(language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type with both bounds. Skill and language are Nothing.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State and skill with both bounds. The type is Undefined and the language Nothing.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State and language with both bounds. The type is Undefined and the skill Nothing.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, skill and language with both bounds. Only the type is filled in, with Undefined.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  language As VellaTo.GeneralDefinitions.Struct_Language,
                                  lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and skill with both bounds. The language is Nothing.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  conversationType As ConversationType,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and language with both bounds. The skill is Nothing.
    ''' </summary>
    Public Function AveragePushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                                  conversationType As ConversationType,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type and skill with both bounds. The state is Initialized and the language Nothing.
    ''' </summary>
    Public Function AveragePushed(conversationType As ConversationType,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type and language with both bounds. The state is Initialized and the skill Nothing.
    ''' </summary>
    Public Function AveragePushed(conversationType As ConversationType,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, 
                              Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language with both bounds. Only the state is defaulted, to Initialized.
    ''' </summary>
    Public Function AveragePushed(conversationType As ConversationType,
                                  skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType,
                              skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language with both bounds. Equal to the full form with Nothing, Initialized and
    ''' Undefined in the three leading slots.
    ''' </summary>
    Public Function AveragePushed(skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                  language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                              skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Shared worker behind every AveragePushed overload. It looks up the seven inputs as one
    ''' CacheKeyWithBounds in averagePushedResults. On a miss it fetches the matching entries with
    ''' getResultData, averages OutcomeHistogram.Pushed(lower, upper) across them and stores the
    ''' value under the key. For example, three matched entries whose Pushed values are 2, 4 and 9
    ''' give 5.0, and later calls with an equal key read 5.0 from the cache without fetching again.
    ''' </summary>
    Private Function getAveragePushed(timeStamp As TimeStamp,
                             conversationState As VellaTo.GeneralEnums.ConversationState,
                             conversationType As ConversationType,
                             skill As VellaTo.GeneralDefinitions.Struct_Skill,
                             language As VellaTo.GeneralDefinitions.Struct_Language,
                             lower As Integer, upper As Integer) As Double
        ' The lookup, fetch and average are all guarded. An error in building the key, in
        ' getResultData or in a histogram reaches the caller only as a trace entry and a return
        ' value of 0.
        Try
            Dim result As Double
            ' The bounds are part of the key, so the same filters with bounds 0/10 and 0/20 are
            ' cached and computed separately.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit, result already holds the stored average and the computation below is
            ' skipped. A stored 0 from an empty match is returned as is, so that match is not
            ' fetched again.
            If Not averagePushedResults.TryGetValue(cacheKey, result) Then
                ' getResultData receives the same key used for caching, including the bounds, so
                ' the overload's filter choices decide which entries come back.
                Dim resultData = getResultData(cacheKey)
                ' Checking Count first avoids calling Average on an empty sequence, which throws
                ' for non-nullable numbers and would otherwise end in the catch block with nothing
                ' cached.
                If resultData.Count > 0 Then
                    ' Each entry is read through entry.Value, and every entry counts equally. For
                    ' example, Pushed values of 0, 3, 3 and 6 average to 3.0 whatever their keys
                    ' are.
                    result = resultData.Average(Function(entry)
                                                           Return entry.Value.OutcomeHistogram.Pushed(lower, upper)
                                                       End Function)
                Else
                    ' No matching entries yields 0, which the caller cannot tell apart from a
                    ' genuine average of 0, and this 0 is cached like any other result.
                    result = 0
                End If
                ' The update function returns this call's result. If another call stored the same
                ' key in the meantime, that value is overwritten rather than kept.
                averagePushedResults.AddOrUpdate(cacheKey, result, Function(key, value) result)
            End If
            Return result
        Catch ex As Exception
            ' The exception is logged and swallowed. Nothing is stored for the key, so the next
            ' equal call computes again.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception, because every path that completes inside the Try
        ' returns first.
        Return 0
    End Function
    ''' <summary>
    ''' Delegates to getMaxPushed with lower 0 and upper Integer.MaxValue. Every MaxPushed overload
    ''' here passes 0 as the lower bound, and all of them return Integer where the averages return
    ''' Double.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(timeStamp, conversationState, conversationType, skill, language,
                             0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' No filters and no bounds. getMaxPushed receives the same arguments as from
    ''' MaxPushed(Integer.MaxValue).
    ''' </summary>
    Public Function MaxPushed() As Integer
        Return getMaxPushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                             Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp only. Equal to MaxPushed(timeStamp, Integer.MaxValue).
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                              Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and state with no upper limit. The bounded twin takes an extra upper and matches
    ''' this call when upper = Integer.MaxValue.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState) As Integer
        Return getMaxPushed(timeStamp, conversationState, ConversationType.Undefined,
                              Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and type. The state becomes Initialized, and skill and language are Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationType As ConversationType) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType,
                              Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and skill. Equal to the time-stamp/skill/upper overload with upper =
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                             skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and language. The skill is Nothing and the bounds are 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                              Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and type. Skill and language are Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType) As Integer
        Return getMaxPushed(timeStamp, conversationState, conversationType,
                              Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and skill. The type is Undefined and the language Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxPushed(timeStamp, conversationState, ConversationType.Undefined,
                             skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and language. The type is Undefined and the skill Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(timeStamp, conversationState, ConversationType.Undefined,
                             Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill and language. Only the type is filled in, with Undefined.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(timeStamp, conversationState, ConversationType.Undefined,
                             skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and skill. Only the language is filled in, with Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxPushed(timeStamp, conversationState, conversationType,
                             skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and language. Only the skill is filled in, with Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(timeStamp, conversationState, conversationType,
                             Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, type and skill. The state is Initialized and the language Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType,
                             skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, type and language. The state is Initialized and the skill Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationType As ConversationType,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType,
                             Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, type, skill and language. Only the state is defaulted, to Initialized.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType,
                             skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language. State and type take Initialized and Undefined.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                             skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' All four filters without a time stamp. Equal to the five-filter unbounded form called with
    ''' Nothing as the time stamp.
    ''' </summary>
    Public Function MaxPushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(Nothing, conversationState, conversationType,
                             skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State only. Forwards the same arguments as MaxPushed(state, Integer.MaxValue).
    ''' </summary>
    Public Function MaxPushed(conversationState As VellaTo.GeneralEnums.ConversationState) As Integer
        Return getMaxPushed(Nothing, conversationState, ConversationType.Undefined,
                             Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type only. The state is Initialized, so passing Initialized to the state-and-type overload
    ''' is equivalent.
    ''' </summary>
    Public Function MaxPushed(conversationType As ConversationType) As Integer
        Return getMaxPushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType,
                             Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill only. The worker sees (Nothing, Initialized, Undefined, skill, Nothing, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function MaxPushed(skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxPushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                             skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Language only. This mirrors the skill-only form with the filter in the language slot.
    ''' </summary>
    Public Function MaxPushed(language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                             Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type. Skill and language are Nothing.
    ''' </summary>
    Public Function MaxPushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType) As Integer
        Return getMaxPushed(Nothing, conversationState, conversationType,
                             Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and skill. The type is Undefined and the language Nothing.
    ''' </summary>
    Public Function MaxPushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxPushed(Nothing, conversationState, ConversationType.Undefined,
                             skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and language. The type is Undefined and the skill Nothing.
    ''' </summary>
    Public Function MaxPushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(Nothing, conversationState, ConversationType.Undefined, Nothing,
                             language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, skill and language. Only the type is filled in, with Undefined.
    ''' </summary>
    Public Function MaxPushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(Nothing, conversationState, ConversationType.Undefined,
                             skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and skill. The language is Nothing.
    ''' </summary>
    Public Function MaxPushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxPushed(Nothing, conversationState, conversationType,
                             skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and language. The skill is Nothing.
    ''' </summary>
    Public Function MaxPushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and skill. The state is Initialized and the language Nothing.
    ''' </summary>
    Public Function MaxPushed(conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMaxPushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and language. The state is Initialized and the skill Nothing.
    ''' </summary>
    Public Function MaxPushed(conversationType As ConversationType,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType,
                             Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type, skill and language. Only the state is defaulted.
    ''' </summary>
    Public Function MaxPushed(conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType,
                             skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language. State and type take their defaults.
    ''' </summary>
    Public Function MaxPushed(skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMaxPushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                             skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Full filter set with a caller-chosen upper bound. With upper = Integer.MaxValue it matches
    ''' the five-filter overload that takes no bound.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language,
                              upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Upper bound only, with all filters defaulted. MaxPushed(Integer.MaxValue) and MaxPushed()
    ''' forward identical arguments.
    ''' </summary>
    Public Function MaxPushed(upper As Integer) As Integer
        Return getMaxPushed(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                             Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp and upper. With upper = Integer.MaxValue this is MaxPushed(timeStamp).
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                             Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and upper. The type is Undefined, and skill and language are Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type and upper. The state is Initialized.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationType As ConversationType, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and upper. For upper = 20, getMaxPushed receives bounds 0 and 20.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                             skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, language and upper. The skill is Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                              Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and upper. Skill and language are Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill and upper. The type is Undefined and the language Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, language and upper. The type is Undefined and the skill Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill, language and upper. Only the type is filled in.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language,
                              upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, ConversationType.Undefined,
                             skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type, skill and upper. Only the language is filled in, with Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type, language and upper. Only the skill is filled in, with Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType,
                              language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, skill and upper. The state is Initialized and the language Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, language and upper. The state is Initialized and the skill Nothing.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationType As ConversationType,
                              language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, skill, language and upper. Only the state is defaulted.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill, language and upper. State and type take Initialized and Undefined.
    ''' </summary>
    Public Function MaxPushed(timeStamp As TimeStamp,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMaxPushed(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                             skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Four filters and an upper bound without a time stamp. Equal to the full bounded form given
    ''' Nothing as the time stamp.
    ''' </summary>
    Public Function MaxPushed(conversationState As VellaTo.GeneralEnums.ConversationState,
                              conversationType As ConversationType,
                              skill As VellaTo.GeneralDefinitions.Struct_Skill,
                              language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMaxPushed(Nothing, conversationState, conversationType,
                             skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State and upper. With upper = Integer.MaxValue it forwards the same arguments as the
    ''' state-only overload.
    ''' </summary>
    Public Function MaxPushed(conversationState As VellaTo.GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getMaxPushed(Nothing, conversationState, ConversationType.Undefined,
                             Nothing, Nothing, 0, upper)
    End Function
#End Region

End Class
