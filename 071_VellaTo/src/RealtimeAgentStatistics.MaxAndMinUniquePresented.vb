' Answers largest and smallest "unique presented" queries over realtime conversation statistics,
' filtered by any mix of time stamp, agent, conversation type, skill, language and a lower/upper
' bound. Each public overload except the seven-argument Max core only fills in the filters it
' omits and forwards all seven values to one core method per statistic. Omitted structures, the
' time stamp and integers get Nothing, and an omitted conversation type gets
' ConversationType.Undefined. The Max core turns those seven values into a
' RealtimeAgentConversationStatisticsKey and serves repeat queries from the
' MaxUniquePresentedResults concurrent cache. On a miss it asks getConversationResultData for
' matching entries and takes the largest per-entry histogram maximum over the bounds. Two
' overloads that end up passing the same seven values therefore build their keys from identical
' arguments.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "MaxUniquePresented"

    ''' <summary>
    ''' This overload and the others up to the (language, upper) form take only an upper bound. The
    ''' Nothing passed for lower converts to 0 for an Integer in Visual Basic, so each of them
    ''' searches the range 0 to upper.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, conversationType, Nothing, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Same as the previous form with a skill filter added. No time stamp is passed, so the key
    ''' carries Nothing in that slot.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, conversationType, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Agent and language are left as Nothing, so only conversation type, skill and the 0-to-upper
    ''' range shape the key. For example, (chat type, skill, 30) reaches the core as (Nothing,
    ''' Nothing, type, skill, Nothing, 0, 30).
    ''' </summary>
    Public Function MaxUniquePresented(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, conversationType, skill, Nothing, Nothing, upper)
    End Function

    Public Function MaxUniquePresented(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, conversationType, Nothing, language, Nothing, upper)
    End Function

    Public Function MaxUniquePresented(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, conversationType, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Forms without a conversation-type parameter pass ConversationType.Undefined explicitly in
    ''' that slot. Every type-less overload in this file, Max and Min alike, uses that same value.
    ''' </summary>
    Public Function MaxUniquePresented(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function


    ''' <summary>
    ''' Agent-only query. With upper 10 it reaches the core as (Nothing, agent, Undefined, Nothing,
    ''' Nothing, 0, 10), exactly what MaxUniquePresented(agent, 0, 10) passes, so both calls build
    ''' their key from the same values.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MaxUniquePresented(conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MaxUniquePresented(skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

    Public Function MaxUniquePresented(language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' This form has an explicit lower bound and no filters, so its key differs from the unfiltered
    ''' default only in its bounds. A call with two Integers binds here, while a ConversationType
    ''' first argument binds to the (conversationType, upper) form instead.
    ''' </summary>
    Public Function MaxUniquePresented(lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here on the Max overloads take both bounds. The forms that begin with a time stamp pass
    ''' it straight through, and the later forms pass Nothing for it.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The conversation type is the only filter besides the time stamp. Agent, skill and language
    ''' stay Nothing.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The paired-filter forms that follow all follow one pattern: each supplied filter goes to its
    ''' own fixed slot, and every slot not supplied gets Nothing or Undefined.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Language is the only empty filter here, so this key differs from the fully specified core
    ''' call only in the language slot.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only agent is left empty. Lower and upper are the caller's own values, not defaults.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Forms without a time stamp start here. They pass Nothing in the first slot but still forward
    ''' the caller's lower and upper bounds unchanged.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxUniquePresented(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxUniquePresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the fullest form without a time stamp: every filter except the time stamp is
    ''' supplied by the caller.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxUniquePresented(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent is Nothing and the time stamp is Nothing, so only type, skill, language and the bounds
    ''' identify the query.
    ''' </summary>
    Public Function MaxUniquePresented(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxUniquePresented(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The single-filter forms with explicit bounds follow. Each one fills one slot and leaves the
    ''' other three filters empty.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePresented(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the core for every Max overload and the only place that reads or writes
    ''' MaxUniquePresentedResults. The defaults the wrappers choose therefore decide which cache
    ''' entry a call uses.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Dim maxValue As Integer = Integer.MinValue
        ' The same key serves two purposes: it is looked up in the cache and it is handed to
        ' getConversationResultData. The cached value and the data it was computed from are thus
        ' described by the same seven arguments.
        Dim conversationKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' TryGetValue writes back into maxValue. On a hit the cached value lands there, so the
        ' starting Integer.MinValue is never returned. On a miss it is set to 0 and then
        ' overwritten below.
        If (Not Me.MaxUniquePresentedResults.TryGetValue(conversationKey, maxValue)) Then
            ' getConversationResultData receives the whole key and yields key/entry pairs. Only
            ' each entry's ConversationHistogram is read below.
            Dim result As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(conversationKey)
            ' The guard is needed because Enumerable.Max over an empty Integer sequence throws
            ' InvalidOperationException; with no matching entries the result is 0 instead. Count()
            ' and Max each enumerate the sequence, so the returned data is walked twice.
            If result.Count() > 0 Then
                ' Each entry's histogram computes its own maximum within lower..upper, and the
                ' overall result is the largest of these. For example, three entries whose
                ' histograms return 4, 9 and 2 give 9.
                maxValue = result.Max(Function(entry)
                                          Return entry.Value.ConversationHistogram.MaxUniquePresented(lower, upper)
                                      End Function)
            Else
                ' The 0 is cached like any other result, so a query with no matching data keeps
                ' returning 0 from the cache for as long as that entry stays in
                ' MaxUniquePresentedResults.
                maxValue = 0
            End If
            ' AddOrUpdate stores the value just computed. If another thread inserted the same key
            ' between TryGetValue and this call, the update delegate replaces that thread's value
            ' with this call's maxValue rather than keeping it.
            Me.MaxUniquePresentedResults.AddOrUpdate(conversationKey, maxValue, Function(key, oldValue)
                                                                                    Return maxValue
                                                                                End Function)
        End If
        ' The value returned is either the cached one found by TryGetValue or the one just
        ' computed and stored.
        Return maxValue
    End Function


#End Region

#Region "MinUniquePresented"

    ''' <summary>
    ''' Min overloads without bounds pass Nothing, which becomes 0, as lower and Integer.MaxValue as
    ''' upper to the seven-argument MinUniquePresented. That is the widest non-negative range. This
    ''' no-argument form also leaves every filter slot empty.
    ''' </summary>
    Public Overloads Function MinUniquePresented() As Integer
        Return MinUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp narrows this query. Agent, skill and language are Nothing and the type
    ''' is Undefined.
    ''' </summary>
    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp) As Integer
        Return MinUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return MinUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return MinUniquePresented(timeStamp, Nothing, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return MinUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return MinUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The time-stamped combinations that follow fill their own slots the same way and keep the
    ''' default range of 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MinUniquePresented(timeStamp, agent, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MinUniquePresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type is the only empty filter. Each slot stays at Undefined or Nothing unless
    ''' its parameter is present.
    ''' </summary>
    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePresented(timeStamp, agent, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return MinUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniquePresented(timeStamp, agent, conversationType, skill, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniquePresented(timeStamp, agent, conversationType, Nothing, language, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniquePresented(timeStamp, Nothing, conversationType, skill, Nothing, Nothing, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent is left empty while the time stamp, type, skill and language are all applied.
    ''' </summary>
    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePresented(timeStamp, Nothing, conversationType, skill, language, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniquePresented(timeStamp, Nothing, conversationType, Nothing, language, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Forms without a time stamp pass Nothing in its slot. Their range still defaults to 0 through
    ''' Integer.MaxValue.
    ''' </summary>
    Public Overloads Function MinUniquePresented(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MinUniquePresented(Nothing, agent, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MinUniquePresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(agent As Struct_Agent, language As Struct_Language) As Integer
        Return MinUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePresented(Nothing, agent, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniquePresented(Nothing, agent, conversationType, skill, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniquePresented(Nothing, agent, conversationType, Nothing, language, Nothing, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the fullest Min form without a time stamp or bounds; only the time stamp slot and
    ''' the bounds take defaults.
    ''' </summary>
    Public Overloads Function MinUniquePresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePresented(Nothing, agent, conversationType, skill, language, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniquePresented(Nothing, Nothing, conversationType, skill, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniquePresented(Nothing, Nothing, conversationType, Nothing, language, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePresented(Nothing, Nothing, conversationType, skill, language, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' The single-filter Min forms follow. Each one supplies one filter and leaves the rest empty,
    ''' with the full default range.
    ''' </summary>
    Public Overloads Function MinUniquePresented(agent As Struct_Agent) As Integer
        Return MinUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(conversationType As ConversationType) As Integer
        Return MinUniquePresented(Nothing, Nothing, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(skill As Struct_Skill) As Integer
        Return MinUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Overloads Function MinUniquePresented(language As Struct_Language) As Integer
        Return MinUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Forms that take upper replace Integer.MaxValue with the caller's bound but still pass
    ''' Nothing, which becomes 0, as lower. Only the seven-argument form they call accepts a lower
    ''' bound. An Integer argument binds here, while a ConversationType value binds to the
    ''' type-filter form.
    ''' </summary>
    Public Overloads Function MinUniquePresented(upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus upper bound. The range becomes 0 to upper instead of 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' The time stamp and skill narrow the query and the range runs from 0 to upper. For example,
    ''' upper 5 passes (timeStamp, Nothing, Undefined, skill, Nothing, 0, 5) to the core.
    ''' </summary>
    Public Overloads Function MinUniquePresented(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

#End Region

End Class
