' Answers abandoned-outcome statistics for realtime conversations, narrowed by any mix of time
' stamp, conversation state, conversation type, skill and language, and by a lower/upper bound
' that is passed to each entry's outcome histogram. Every public MaxAbandoned overload fills the
' filters it leaves out with fixed defaults and calls getMaxAbandoned. getMaxAbandoned builds one
' bounded cache key, reuses the value in MaxAbandonedResults when one is already stored, and
' otherwise computes the maximum over the entries that getResultData returns for that key and
' stores it. The MinAbandoned overloads follow the same default-filling pattern and send their
' bounds to getMinAbandoned.
Imports System.Collections.Concurrent
Imports System.Linq.Expressions
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Max within bounds"

    ''' <summary>
    ''' Overloads with no conversation type send ConversationType.Undefined, and overloads with no
    ''' state send ConversationState.Initialized. This lets every overload share the single
    ''' seven-argument getMaxAbandoned and the single cache it keeps, so results stay the same
    ''' whichever overload a caller uses.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' When a skill is given but no language, Nothing is passed in the language position. Because
    ''' the key records that Nothing, a call that names only a skill is cached separately from a
    ''' call that names both a skill and a language.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This mirrors the skill-only overload above: here the skill position is Nothing and the
    ''' language is passed on, so it is cached under a key of its own.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' No state is given here, so Initialized is passed. A caller who explicitly passes Initialized
    ''' to the state-taking overload above therefore builds the same key, and both calls share one
    ''' cached value.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This takes a time stamp, skill and language with default state and type. It is the last
    ''' overload that passes a caller time stamp; every overload after it passes Nothing for the
    ''' time stamp.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function


    ''' <summary>
    ''' From here on the time stamp position is Nothing. Time-stamped calls and calls without a time
    ''' stamp are therefore cached under separate keys, even when every other filter matches.
    ''' </summary>
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the narrowest state filter: only the state and bounds reach getMaxAbandoned, and
    ''' type, skill and language fall back to Undefined and Nothing.
    ''' </summary>
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The state defaults to Initialized, so a type-only call and a call with an explicit
    ''' Initialized state and the same type resolve to the same key and the same cached value.
    ''' </summary>
    Public Function MaxAbandoned(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxAbandoned(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxAbandoned(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This pairs state and type with no skill or language. Both of those positions are Nothing in
    ''' the key.
    ''' </summary>
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill are passed through and language is Nothing. The next overload is the
    ''' counterpart that passes a language and leaves the skill Nothing.
    ''' </summary>
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxAbandoned(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxAbandoned(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxAbandoned(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the last public MaxAbandoned overload. It passes a skill and language with Nothing
    ''' for the time stamp, default state and default type, and the caller's bounds go through
    ''' unchanged.
    ''' </summary>
    Public Function MaxAbandoned(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single worker for every MaxAbandoned overload. It returns the largest bounded abandoned
    ''' count among the matching statistics entries, caching one value per distinct key. Because the
    ''' function result is assigned only at the end of the Try block, any exception is traced and
    ''' the caller receives 0.
    ''' </summary>
    Private Function getMaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Try
            Dim maxAbandonedValue As Integer
            Dim cacheKey As CacheKeyWithBounds
            Dim realtimeStatistics As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))

            ' The bounds are part of the key, so the same filters with lower 0 and upper 10 and
            ' with lower 0 and upper 20 are cached and computed separately. Whether two calls
            ' share an entry depends on how CacheKeyWithBounds compares its fields.
            cacheKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit, TryGetValue writes the stored value into maxAbandonedValue and nothing is
            ' recomputed. The cached value is returned even if the underlying statistics have
            ' changed since it was stored, unless something else clears the cache.
            If Not MaxAbandonedResults.TryGetValue(cacheKey, maxAbandonedValue) Then
                ' Filtering is handed to getResultData with the same key object that will be
                ' cached. The entries selected and the cache entry therefore always agree on which
                ' filters and bounds were used.
                realtimeStatistics = getResultData(cacheKey)
                ' This check keeps Max from running over an empty sequence. LINQ's Max on an empty
                ' sequence of a value type throws, and the Catch below would then trace the
                ' exception without storing anything in the cache.
                If realtimeStatistics.Count > 0 Then
                    ' Each entry is reduced to one integer, the abandoned count its
                    ' OutcomeHistogram reports for the caller's lower and upper bounds. The
                    ' largest of these wins. For example, entries reporting 2, 5 and 0 within the
                    ' bounds give 5.
                    maxAbandonedValue = realtimeStatistics.Max(Function(element As KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) As Integer
                                                                   ' The bounds reach each histogram unchanged. How
                                                                   ' lower and upper are applied, for example whether
                                                                   ' they are inclusive, is decided by Abandoned, not
                                                                   ' here.
                                                                   Return element.Value.OutcomeHistogram.Abandoned(lower, upper)
                                                               End Function)
                Else
                    ' Assigning Nothing to an Integer gives 0. A key with no matching entries
                    ' therefore caches and returns 0, which a caller cannot tell apart from
                    ' entries whose largest bounded count is truly 0.
                    maxAbandonedValue = Nothing
                End If
                ' AddOrUpdate is used rather than a plain add because another caller may have
                ' stored the same key between the failed lookup and this point. The update
                ' delegate ignores the value already stored and returns the one just computed, so
                ' the later writer's result is the one kept.
                MaxAbandonedResults.AddOrUpdate(cacheKey, maxAbandonedValue, Function(key As CacheKeyWithBounds, value As Integer) As Integer
                                                                                Return maxAbandonedValue
                                                                            End Function)
            End If

            ' This sets the function result by assigning to the function name, on both the
            ' cache-hit and cache-miss paths. It is the only place the result is set, so the Catch
            ' path falls through with the Integer default of 0.
            getMaxAbandoned = maxAbandonedValue

        Catch ex As Exception
            ' The exception is logged and not rethrown. Callers never see the failure and receive
            ' 0, and because the store happens before this point only on success, a failed
            ' computation leaves no cache entry behind.
            GeneralTrace.Trace.Error(ex)
        End Try
    End Function

#End Region

#Region "Min"

    ''' <summary>
    ''' Overloads in this region have no bounds parameters. They pass 0 as lower and
    ''' Integer.MaxValue as upper, which is the widest range an Integer pair can express here.
    ''' </summary>
    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no arguments, every filter takes its default: no time stamp, Initialized state,
    ''' Undefined type, no skill and no language. The bounds are 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinAbandoned() As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp is the only filter passed on. The remaining filters use the same defaults as
    ''' the parameterless overload.
    ''' </summary>
    Public Function MinAbandoned(timeStamp As TimeStamp) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Integer
        Return getMinAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
        Return getMinAbandoned(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinAbandoned(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' As in the Max group, overloads from here to the end of this region pass Nothing as the time
    ''' stamp along with the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The state is passed on and every other filter takes its default. This matches
    ''' MinAbandoned(state, upper) below called with upper set to Integer.MaxValue, since both send
    ''' the same arguments to getMinAbandoned.
    ''' </summary>
    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState) As Integer
        Return getMinAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(conversationType As ConversationType) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
        Return getMinAbandoned(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinAbandoned(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinAbandoned(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the last unbounded overload. It takes a skill and language, with default state and
    ''' type, and no time stamp.
    ''' </summary>
    Public Function MinAbandoned(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function


#End Region

#Region "Min up to upper bound"

    ''' <summary>
    ''' Overloads in this region fix the lower bound at 0 and forward only the caller's upper bound.
    ''' Passing Integer.MaxValue as upper gives the same arguments as the matching overload in the
    ''' unbounded region.
    ''' </summary>
    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This takes only an upper bound, with every filter at its default. Because it shares its
    ''' signature shape with MinAbandoned(lower, upper), the single Integer argument is always read
    ''' as the upper bound.
    ''' </summary>
    Public Function MinAbandoned(upper As Integer) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The time stamp and upper bound are passed on. The state defaults to Initialized and the type
    ''' to Undefined, with no skill or language.
    ''' </summary>
    Public Function MinAbandoned(timeStamp As TimeStamp, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function


    ''' <summary>
    ''' Overloads from here to the end of this region pass Nothing as the time stamp, 0 as lower and
    ''' the caller's upper bound.
    ''' </summary>
    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The state and upper bound are forwarded. The type, skill and language fall back to Undefined
    ''' and Nothing.
    ''' </summary>
    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(conversationType As ConversationType, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinAbandoned(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinAbandoned(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinAbandoned(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last overload with an upper bound only. It takes a skill and language, with no
    ''' time stamp and a lower bound of 0.
    ''' </summary>
    Public Function MinAbandoned(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

#End Region

    ''' <summary>
    ''' Overloads from here on pass both of the caller's bounds unchanged. This first one also
    ''' forwards every filter, so it is a direct pass-through to getMinAbandoned.
    ''' </summary>
    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both bounds come from the caller and every filter takes its default. Compare
    ''' MinAbandoned(upper), which fixes lower at 0.
    ''' </summary>
    Public Function MinAbandoned(lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This passes the time stamp and both bounds. The state defaults to Initialized and the type
    ''' to Undefined, with no skill or language.
    ''' </summary>
    Public Function MinAbandoned(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This is the last overload in the file. It passes a time stamp, state, language and both
    ''' bounds, with the type at Undefined and no skill.
    ''' </summary>
    Public Function MinAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

End Class
