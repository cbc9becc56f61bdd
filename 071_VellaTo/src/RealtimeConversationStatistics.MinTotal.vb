' Answers count queries over the realtime conversation statistics, filtered by any mix of time
' stamp, conversation state, conversation type, skill and language, each with a lower and an upper
' bound. Each public MinTotal overload fills the filters it does not take with fixed defaults and
' forwards to getMinTotal. The defaults are Nothing for time stamp, skill and language,
' ConversationState.Initialized, ConversationType.Undefined, and a lower bound of 0. getMinTotal
' reads the shared MinTotalResults cache first; otherwise it takes the smallest histogram total
' among the entries getResultData returns and stores that value back. The TotalRate overloads fill
' the same defaults and pass everything to getTotalRate with a lower bound of 0 and either the
' caller's upper bound or Integer.MaxValue.
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports System.Collections.Concurrent

Partial Public Class RealtimeConversationStatistics

#Region "members"

#Region "Minimal total number"

    ''' <summary>
    ''' Rerturns the minimal number of entries that a given (combination of) filter criteria has.
    ''' Sometimes at least N_cond entries can be guaranteed to fulfill a boolean OR condition,
    ''' where N_cond is the maximal amount of entries fullfilling any single sub-condition.
    ''' </summary>
    ''' <param name="upper">The minimum number to be returned. Execution is stopped once this minimum is reached.</param>
    Public Function MinTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        ' Skill is passed as Nothing and lower as 0, and both become part of the cache key. This
        ' call therefore shares cached results with any other overload that reaches getMinTotal
        ' with the same seven arguments.
        Return getMinTotal(timeStamp, conversationState, conversationType, Nothing, language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Rerturns the minimal number of entries that a given (combination of) filter criteria has.
    ''' Sometimes at least N_cond entries can be guaranteed to fulfill a boolean OR condition,
    ''' where N_cond is the maximal amount of entries fullfilling any single sub-condition.
    ''' </summary>
    ''' <param name="upper">The minimum number to be returned. Execution is stopped once this minimum is reached.</param>
    Public Function MinTotal(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        ' With no state argument, the state defaults to ConversationState.Initialized. That value
        ' is also the state whose histogram total getMinTotal minimises over the selected entries.
        ' Language is passed as Nothing.
        Return getMinTotal(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Rerturns the minimal number of entries that a given (combination of) filter criteria has.
    ''' Sometimes at least N_cond entries can be guaranteed to fulfill a boolean OR condition,
    ''' where N_cond is the maximal amount of entries fullfilling any single sub-condition.
    ''' </summary>
    ''' <param name="upper">The minimum number to be returned. Execution is stopped once this minimum is reached.</param>
    Public Function MinTotal(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        ' MinTotal(ts, type, lang, 10) and MinTotal(ts, ConversationState.Initialized, type, lang,
        ' 10) both reach getMinTotal as (ts, Initialized, type, Nothing, lang, 0, 10). They
        ' therefore hit the same cache entry.
        Return getMinTotal(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Takes both skill and language with the default Initialized state, so each selected entry
    ''' contributes its Initialized total to the minimum.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinTotal(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Conversation type falls back to ConversationType.Undefined; only the time stamp, skill,
    ''' language and upper bound come from the caller.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Only an upper boundary is given, so, in principle, each computation can (and should) be interupted immediately once the upper boundary is matched or exceeded
    ''' except the underlying cache holds the total for a narrower (opposite) bound already. So it can easier and is best to simply read the total from cache.
    ''' If it is absent in the cache yet, cache it with respect to lower upper bound. Finally it can be
    ''' compared with the given upper bound. This seems counter-intuitive at first. But getting the value from the cache requires less overhead
    ''' than to have the narrowest bound in order to yield that (uncached) value.
    ''' </summary>
    Public Function MinTotal(conversationState As ConversationState,
                             conversationType As ConversationType,
                             skill As Struct_Skill,
                             language As Struct_Language,
                             upper As Integer) As Integer
        ' The time stamp is Nothing, the default value of TimeStamp, and that value is stored in
        ' the cache key. Results for this query are therefore cached apart from any dated query
        ' with the same other filters.
        Return getMinTotal(Nothing, conversationState, conversationType, skill, language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Minimum for a given conversation state if this minimum is less than a given upper Bound
    ''' </summary>
    ''' <param name="upper">The minimum number to be returned. Execution is stopped once this minimum is reached.</param>
    Public Function MinTotal(conversationState As ConversationState, upper As Integer) As Integer
        ' Only the state and the upper bound vary here. MinTotal(ConversationState.Initialized, n)
        ' and MinTotal(0, n) reach getMinTotal with identical arguments and share one cache entry.
        Return getMinTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Rerturns the minimal number of entries that a given (combination of) filter criteria has.
    ''' Sometimes at least N_cond entries can be guaranteed to fulfill a boolean OR condition,
    ''' where N_cond is the maximal amount of entries fullfilling any single sub-condition.
    ''' </summary>
    ''' <param name="upper">The minimum number to be returned. Execution is stopped once this minimum is reached.</param>
    Public Function MinTotal(conversationType As ConversationType, upper As Integer) As Integer
        ' Takes only a type, so the state stays Initialized and the minimum is taken over
        ' Initialized totals of whatever getResultData returns for that type.
        Return getMinTotal(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Takes only a skill. Two calls reuse one cached result only when CacheKeyWithBounds treats
    ''' their keys as equal.
    ''' </summary>
    Public Function MinTotal(skill As Struct_Skill, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Language-only counterpart of the skill overload above, with the time stamp and skill left as
    ''' Nothing.
    ''' </summary>
    Public Function MinTotal(language As Struct_Language, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Combines an explicit state with a type; the time stamp, skill and language stay Nothing and
    ''' lower stays 0.
    ''' </summary>
    Public Function MinTotal(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, conversationType, Nothing, Nothing, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' An explicit state plus a skill; the type is forced to ConversationType.Undefined.
    ''' </summary>
    Public Function MinTotal(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' An explicit state plus a language; the type is forced to ConversationType.Undefined and the
    ''' skill is Nothing.
    ''' </summary>
    Public Function MinTotal(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' An explicit state with both skill and language; only the type and time stamp use defaults.
    ''' </summary>
    Public Function MinTotal(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, ConversationType.Undefined, skill, language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' State, type and skill are supplied and language is Nothing; the state given is also the one
    ''' whose histogram total is read.
    ''' </summary>
    Public Function MinTotal(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, conversationType, skill, Nothing, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' State, type and language are supplied and skill is Nothing.
    ''' </summary>
    Public Function MinTotal(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, conversationType, Nothing, language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' The overloads from here to the end of this group take no state. Each passes
    ''' ConversationState.Initialized both as a filter and as the histogram state whose total is
    ''' minimised.
    ''' </summary>
    Public Function MinTotal(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower:=0, upper:=upper)
    End Function

    Public Function MinTotal(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower:=0, upper:=upper)
    End Function

    Public Function MinTotal(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, conversationType, skill, language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Skill and language only; the type is ConversationType.Undefined and the time stamp is
    ''' Nothing.
    ''' </summary>
    Public Function MinTotal(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Every filter and both bounds come from the caller, so this form can reach any cache entry
    ''' the other overloads produce. For example, MinTotal(Nothing, ConversationState.Initialized,
    ''' ConversationType.Undefined, Nothing, Nothing, 0, n) matches MinTotal(0, n).
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, conversationState, conversationType, skill, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Returns the minimal number of entries that a given (combination of) filter criteria has.
    ''' Sometimes at least N_cond entries can be guaranteed to fulfill a boolean OR condition,
    ''' where N_cond is the maximal amount of entries fullfilling any single sub-condition.
    ''' </summary>
    ''' <param name="lower">The first element to be considered</param>
    ''' <param name="upper">The maximum number to be returned. Execution is stopped once this maximum is reached.</param>
    Public Function MinTotal(lower As Integer, upper As Integer) As Integer
        ' Both bounds are passed unchanged to StateHistogram.Total for every selected entry before
        ' the minimum is taken. With lower 5 and upper 50, each entry's total is computed within
        ' those limits and the smallest of them is returned.
        Return getMinTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' From here on, each overload takes lower from the caller instead of fixing it at 0; the other
    ''' defaults match the upper-only group above.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' With lower given, MinTotal(ts, state, 3, 10) and MinTotal(ts, state, 0, 10) are different
    ''' cache keys and are computed independently.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Type with a time stamp and both bounds; the state stays Initialized.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Skill with a time stamp and both bounds; the type is Undefined and language is Nothing.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Language with a time stamp and both bounds; the type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' State and type with a time stamp; skill and language are Nothing.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, conversationState, conversationType, Nothing, Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' State and skill with a time stamp; the type is Undefined.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' State and language with a time stamp; the type is Undefined.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' State, skill and language with a time stamp; only the type uses its default.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' State, type and skill with a time stamp; language is Nothing.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, conversationState, conversationType, skill, Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' State, type and language with a time stamp; skill is Nothing.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, conversationState, conversationType, Nothing, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Type and skill with a time stamp; the state stays Initialized.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Type and language with a time stamp; the state stays Initialized.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Type, skill and language with a time stamp; the state stays Initialized.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Skill and language with a time stamp; the state is Initialized and the type is Undefined.
    ''' </summary>
    Public Function MinTotal(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp, which is passed as Nothing, together with both bounds.
    ''' </summary>
    Public Function MinTotal(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, conversationType, skill, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' The overloads from here to getMinTotal all pass Nothing for the time stamp and take both
    ''' bounds from the caller.
    ''' </summary>
    Public Function MinTotal(conversationState As ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Type only, with both bounds; the state stays Initialized.
    ''' </summary>
    Public Function MinTotal(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotal(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotal(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' State and type with both bounds; skill and language are Nothing.
    ''' </summary>
    Public Function MinTotal(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, conversationType, Nothing, Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotal(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotal(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' State, skill and language with both bounds; the type is Undefined.
    ''' </summary>
    Public Function MinTotal(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, ConversationType.Undefined, skill, language, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotal(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, conversationType, skill, Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotal(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, conversationState, conversationType, Nothing, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' The remaining overloads take no state, so the Initialized histogram total is the one
    ''' minimised.
    ''' </summary>
    Public Function MinTotal(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotal(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotal(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, conversationType, skill, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Skill and language only with both bounds; all other filters use their defaults.
    ''' </summary>
    Public Function MinTotal(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Shared worker for every MinTotal overload. It returns the smallest value of
    ''' StateHistogram.Total(conversationState, lower, upper) across the entries getResultData
    ''' picks, and memoises it in MinTotalResults under a key built from all seven arguments.
    ''' </summary>
    Private Function getMinTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer

        ' Any exception raised while building the key, selecting data or computing totals is
        ' caught below. Callers never see an exception and receive 0 instead.
        Try
            ' The key holds all five filters plus both bounds. The same filters with upper 10 and
            ' with upper 20 are therefore cached as separate entries and each computed once.
            Dim _foundKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language,
                                                   lower, upper)
            Dim _result As Integer
            ' On a cache hit the method returns at once without reading the statistics data. The
            ' stored value is reused until that key is removed or replaced in MinTotalResults.
            If MinTotalResults.TryGetValue(_foundKey, _result) Then
                Return _result
            End If

            ' getResultData receives the whole key, bounds included, and yields statistics
            ' key/entry pairs; only each entry's StateHistogram is read here.
            Dim _resultData As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey,
                                                    RealtimeConversationStatisticsEntry)) = getResultData(_foundKey)

            ' Emptiness is checked first because Min over an empty sequence of Integer throws
            ' InvalidOperationException. With no entries the result is 0, and that 0 is cached
            ' like any other value.
            If _resultData.Count > 0 Then
                ' For three entries whose totals for the given state and bounds are 5, 2 and 7,
                ' the result is 2, because every selected entry has at least 2. The state argument
                ' is the same one stored in the key.
                _result = _resultData.Min(Function(y) y.Value.StateHistogram.Total(conversationState, lower, upper))
            Else
                _result = 0
            End If

            ' AddOrUpdate writes this result even if another caller cached the same key meanwhile,
            ' because the update function ignores the existing value and returns _result.
            MinTotalResults.AddOrUpdate(_foundKey, _result, Function(x, y) _result)
            Return _result
        Catch ex As Exception
            ' The error is traced, and when the failure happens before AddOrUpdate nothing is
            ' cached, so the next identical call computes the value again.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' This point is reached only after an exception. Callers get the same 0 they would get
        ' when getResultData returns no entries.
        Return 0

    End Function

#End Region

#Region "Total rate"

    ''' <summary>
    ''' Full form without a cap: lower 0 and upper Integer.MaxValue are passed to getTotalRate, the
    ''' widest range an Integer bound allows.
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTotalRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter is at its default: the time stamp, skill and language are Nothing, the state is
    ''' Initialized and the type is Undefined.
    ''' </summary>
    Public Function TotalRate() As Double
        Return getTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp is given; the other filters and the uncapped bounds match the
    ''' parameterless TotalRate.
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and state; the type is Undefined and skill and language are Nothing.
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type with a time stamp; skill and language are Nothing and the bounds stay 0 and
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getTotalRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
        Return getTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language with a time stamp; only the type uses its default.
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getTotalRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getTotalRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads without a state pass ConversationState.Initialized for it.
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language with a time stamp; the state is Initialized and the type is Undefined.
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp, which is Nothing, with uncapped bounds.
    ''' </summary>
    Public Function TotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTotalRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads from here to the capped group pass Nothing for the time stamp.
    ''' </summary>
    Public Function TotalRate(conversationState As ConversationState) As Double
        Return getTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(conversationType As ConversationType) As Double
        Return getTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(skill As Struct_Skill) As Double
        Return getTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(language As Struct_Language) As Double
        Return getTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type only; skill and language are Nothing.
    ''' </summary>
    Public Function TotalRate(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getTotalRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(conversationState As ConversationState, language As Struct_Language) As Double
        Return getTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language; the type is forced to Undefined.
    ''' </summary>
    Public Function TotalRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getTotalRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getTotalRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill; the state is Initialized and language is Nothing.
    ''' </summary>
    Public Function TotalRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(conversationType As ConversationType, language As Struct_Language) As Double
        Return getTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function TotalRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language only; all other filters use their defaults and the bounds are uncapped.
    ''' </summary>
    Public Function TotalRate(skill As Struct_Skill, language As Struct_Language) As Double
        Return getTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' This group forwards the caller's upper bound instead of Integer.MaxValue while lower stays
    ''' 0. For example, TotalRate(ts, 100) calls getTotalRate(ts, ConversationState.Initialized,
    ''' ConversationType.Undefined, Nothing, Nothing, 0, 100).
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getTotalRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' TotalRate(Integer.MaxValue) reaches getTotalRate with exactly the arguments of the
    ''' parameterless TotalRate().
    ''' </summary>
    Public Function TotalRate(upper As Integer) As Double
        Return getTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and state with a cap; the type is Undefined.
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type with a time stamp and a cap; skill and language are Nothing.
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getTotalRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with a time stamp and a cap; the type is Undefined.
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getTotalRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getTotalRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with a time stamp and a cap; the state stays Initialized.
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and language with a time stamp and a cap; the state stays Initialized and skill is
    ''' Nothing.
    ''' </summary>
    Public Function TotalRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

#End Region

#End Region

End Class
