' Answers "what is the highest unique-connected count?" for any mix of time stamp, agent,
' conversation type, skill, language and a lower/upper range. Every public overload only fills in
' its omitted arguments and forwards to the seven-argument MaxUniqueConnected at the end of the
' region, so all real work happens there. That method builds a
' RealtimeAgentConversationStatisticsKey from the seven values and first looks the key up in the
' MaxUniqueConnectedResults cache. On a miss it fetches entries with getConversationResultData,
' takes the largest per-entry histogram maximum for the range, stores it under the key and returns
' it. Identical argument sets are therefore computed once and then served from the cache.
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

#Region "Connected"
    ''' <summary>
    ''' Overloads with neither a time stamp nor any bound fill the range with 0 and
    ''' Integer.MaxValue. For example, MaxUniqueConnected(agent, skill) becomes
    ''' MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0,
    ''' Integer.MaxValue). Each omitted filter is passed as Nothing, or as
    ''' ConversationType.Undefined for the conversation type. How those placeholders filter the data
    ''' is decided by getConversationResultData and the key, not here.
    ''' </summary>
    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The argument lists differ only in the type of the second parameter. With Struct_Agent and
    ''' Struct_Language arguments, this overload binds and language lands in the fifth core slot,
    ''' with Nothing in the skill slot. Its key therefore differs from the skill variant above, and
    ''' the two are cached separately.
    ''' </summary>
    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Supplying a conversation type only changes the third core argument. The overloads that leave
    ''' it out all pass ConversationType.Undefined instead, so a call with an explicit
    ''' ConversationType.Undefined builds the same key as the matching overload without it.
    ''' </summary>
    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueConnected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueConnected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueConnected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here on the agent slot is Nothing as well, so only the conversation type, skill and
    ''' language values reach the key. For example, MaxUniqueConnected(type, skill) forwards
    ''' (Nothing, Nothing, type, skill, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MaxUniqueConnected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueConnected(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueConnected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language together, with no agent and ConversationType.Undefined. This is the last
    ''' two-filter combination in the unbounded group before the single-filter forms below.
    ''' </summary>
    Public Function MaxUniqueConnected(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter form: MaxUniqueConnected(agent) forwards (Nothing, agent,
    ''' ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue). Because the bounds also
    ''' go into the key, this call shares its cache entry with MaxUniqueConnected(agent, 0,
    ''' Integer.MaxValue) but not with MaxUniqueConnected(agent, 100).
    ''' </summary>
    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueConnected(conversationType As ConversationType) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueConnected(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language-only form. It passes Nothing for the time stamp, agent and skill, and
    ''' ConversationType.Undefined for the type.
    ''' </summary>
    Public Function MaxUniqueConnected(language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only an upper bound is given, so lower is fixed at 0. MaxUniqueConnected(10) forwards
    ''' (Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, 10). The same pair 0 and
    ''' 10 is then used both in the key and in the histogram call.
    ''' </summary>
    Public Function MaxUniqueConnected(upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The time-stamp overloads are the only ones that put a non-Nothing first argument into the
    ''' core call. Every overload without a timeStamp parameter passes Nothing there, so a
    ''' time-stamped query and an untimed query with otherwise equal arguments get different keys.
    ''' </summary>
    Public Function MaxUniqueConnected(timeStamp As TimeStamp, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and language with an upper bound. The conversation type falls back
    ''' to ConversationType.Undefined and lower to 0.
    ''' </summary>
    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Explicit conversation type plus agent and skill under a time stamp. The language slot is
    ''' Nothing.
    ''' </summary>
    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time-stamped forms without an agent start here. They forward Nothing as the second core
    ''' argument.
    ''' </summary>
    Public Function MaxUniqueConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This group mirrors the time-stamped upper-bound group with Nothing as the time stamp.
    ''' MaxUniqueConnected(agent, type, 50) forwards (Nothing, agent, type, Nothing, Nothing, 0,
    ''' 50).
    ''' </summary>
    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Widest form in this group without a time stamp. Agent, type, skill and language all reach
    ''' the key, and the range is 0 to upper.
    ''' </summary>
    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxUniqueConnected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxUniqueConnected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxUniqueConnected(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' With the bound given, MaxUniqueConnected(agent, 20) forwards (Nothing, agent,
    ''' ConversationType.Undefined, Nothing, Nothing, 0, 20). Compare MaxUniqueConnected(agent)
    ''' above, which ends in 0 and Integer.MaxValue.
    ''' </summary>
    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueConnected(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads from here on take both bounds, and both are passed through unchanged.
    ''' MaxUniqueConnected(5, 15) forwards (Nothing, Nothing, ConversationType.Undefined, Nothing,
    ''' Nothing, 5, 15). Nothing in these overloads checks that lower is at most upper, so any
    ''' ordering is handed on to the histogram as given.
    ''' </summary>
    Public Function MaxUniqueConnected(lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp with an explicit range. It is the two-bound counterpart of the overload taking
    ''' timeStamp and upper, which fixes lower at 0.
    ''' </summary>
    Public Function MaxUniqueConnected(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill, language and both bounds. Only the conversation type is defaulted,
    ''' to ConversationType.Undefined.
    ''' </summary>
    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time-stamped two-bound forms without an agent. They pass Nothing in the agent slot.
    ''' </summary>
    Public Function MaxUniqueConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxUniqueConnected(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Two-bound forms without a time stamp. MaxUniqueConnected(agent, type, 1, 9) forwards
    ''' (Nothing, agent, type, Nothing, Nothing, 1, 9).
    ''' </summary>
    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxUniqueConnected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxUniqueConnected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxUniqueConnected(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single-filter forms with both bounds close the set. Each fills the other filters with
    ''' Nothing or ConversationType.Undefined and passes lower and upper through.
    ''' </summary>
    Public Function MaxUniqueConnected(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueConnected(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Core of the region: every overload above ends here. It builds the cache key from all seven
    ''' arguments and returns the cached value if one exists. Otherwise it takes the largest
    ''' histogram maximum over the entries getConversationResultData returns for that key, or 0 when
    ''' there are none. The result is cached before it is returned. The parameter named
    ''' ConversationType shares the type's name, so inside this body that identifier refers to the
    ''' parameter value.
    ''' </summary>
    Public Function MaxUniqueConnected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        ' All seven values, including lower and upper, form the key. Queries that differ only in
        ' range, such as 0 to 10 and 0 to 20, are cached and computed separately.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' Receives the cached value when TryGetValue hits. On a miss it is assigned in the branch
        ' below before it is stored and returned.
        Dim maxUnique As Integer
        ' The cache is consulted first, so on a hit getConversationResultData and the histogram
        ' scans are skipped entirely.
        If Not MaxUniqueConnectedResults.TryGetValue(key, maxUnique) Then
            ' The same key object that indexes the cache selects the data. The fetched entries
            ' therefore match exactly the filters the cached result is stored under.
            Dim entries = getConversationResultData(key)
            ' This guard is required: LINQ Max over an empty sequence of Integer throws
            ' InvalidOperationException. Without it, a query matching no entries would fail
            ' instead of yielding 0.
            If entries.Count > 0 Then
                ' The result is the largest per-entry maximum of the unique connected count among the returned
                ' entries, not their sum. Entries with 2, 5 and 3 give 5.
                maxUnique = entries.Max(Function(x) x.Value.ConversationHistogram.MaxUniqueConnected(lower, upper))
            Else
                ' No matching entries gives 0. This 0 is also written to the cache, so later
                ' identical calls return it without fetching again.
                maxUnique = 0
            End If
            ' The update delegate ignores the existing value and returns this call's maxUnique. If
            ' another caller stored the same key after the TryGetValue miss, the last writer's
            ' value remains. This method never removes or refreshes an entry, so repeated calls
            ' with an equal key keep returning the stored number.
            MaxUniqueConnectedResults.AddOrUpdate(key, maxUnique, Function(x, y) maxUnique)
        End If
        ' Returns either the cached value from TryGetValue or the value just computed and stored.
        ' Both paths yield the same number for the same key until the cache entry is replaced.
        Return maxUnique
    End Function
#End Region

End Class
