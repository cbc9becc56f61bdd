' Computes quick-pick statistics for a RealtimeAgentStatistics instance, filtered by a time stamp,
' agent, conversation type, skill, language and a lower/upper bound pair. Each public overload
' here only fills in the arguments its caller left out and forwards to a seven-argument form,
' always in the order timeStamp, agent, conversationType, skill, language, lower, upper. The
' seven-argument AverageQuickPicked builds a RealtimeAgentConversationStatisticsKey and answers
' from the AverageQuickPickedResults cache when the key is present. On a miss it averages
' per-entry histogram values returned by getConversationResultData and stores the result in that
' cache. The QuickPickedDuration overloads default the bounds to 0 and Int32.MaxValue unless the
' caller supplies them.
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Filters an overload does not take are passed as Nothing, and the conversation type as
    ''' ConversationType.Undefined. The time stamp is Nothing in every AverageQuickPicked overload,
    ''' so only the seven-argument form can scope the average to a time stamp. Unlike
    ''' QuickPickedDuration, no AverageQuickPicked overload supplies default bounds: lower and upper
    ''' are always required and reach both the cache key and the histogram call unchanged.
    ''' </summary>
    Public Function AverageQuickPicked(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AverageQuickPicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' With conversationType set to Undefined, this builds its key from the same arguments as the
    ''' skill-and-language overload below, so the two calls resolve to the same lookup.
    ''' </summary>
    Public Function AverageQuickPicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AverageQuickPicked(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language without a conversation type; Undefined fills the third slot so the
    ''' seven-argument signature is still matched.
    ''' </summary>
    Public Function AverageQuickPicked(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AverageQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The only AverageQuickPicked overload that takes an agent. It cannot combine the agent with a
    ''' conversation type, skill or language; callers who need that call the seven-argument form
    ''' directly.
    ''' </summary>
    Public Function AverageQuickPicked(agent As GeneralDefinitions.Struct_Agent, lower As Int32, upper As Int32) As Double
        Return AverageQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageQuickPicked(conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return AverageQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Single-filter overloads keep one dimension and blank the rest. For example,
    ''' AverageQuickPicked(skill, 0, 10) becomes AverageQuickPicked(Nothing, Nothing,
    ''' ConversationType.Undefined, skill, Nothing, 0, 10).
    ''' </summary>
    Public Function AverageQuickPicked(skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return AverageQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageQuickPicked(language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AverageQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Core of the AverageQuickPicked overloads. The key is built from all seven arguments,
    ''' including lower and upper, so the same filters with different bounds get separate cache
    ''' entries. A call whose key is already present is answered from AverageQuickPickedResults
    ''' without calling getConversationResultData.
    ''' </summary>
    Public Function AverageQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim result As Double
        ' On a hit, TryGetValue fills result and the block is skipped. A cached 0 is returned
        ' as-is and cannot be told apart from a filter that matched no entries.
        If Not AverageQuickPickedResults.TryGetValue(key, result) Then
            ' getConversationResultData receives the whole key, so the entries it selects depend
            ' on the same arguments that identify the cache slot.
            Dim data As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
            ' The Count guard is needed because Enumerable.Average throws
            ' InvalidOperationException on an empty sequence. Count enumerates data once, and
            ' Average enumerates it again on the next line.
            If (data.Count > 0) Then
                ' Each entry contributes its own histogram's AverageTotalQuickPicked for the same
                ' lower and upper. Those per-entry values are averaged with equal weight, not
                ' weighted by how much each entry holds. For example, two entries whose histograms
                ' return 2.0 and 5.0 give (2.0 + 5.0) / 2 = 3.5.
                result = data.Average(Function(i) i.Value.ConversationHistogram.AverageTotalQuickPicked(lower, upper))
            Else
                ' No matching entries gives 0 instead of an exception, and this 0 is cached like
                ' any other result.
                result = 0
            End If
            ' If another thread stored a value for the same key between the lookup and this line,
            ' the update function replaces it with this call's result, so the last writer wins.
            ' Either way, the value returned below is the one this call computed.
            AverageQuickPickedResults.AddOrUpdate(key, result, Function(dictKey As RealtimeAgentConversationStatisticsKey, oldValue As Double) result)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Parameterless form: every filter is Nothing, the conversation type is Undefined, and the
    ''' bounds run from 0 to Int32.MaxValue, the widest range an Int32 upper bound allows.
    ''' </summary>
    Public Function QuickPickedDuration() As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' From here through the skill-and-language overload, each form begins with a time stamp and
    ''' always passes the full 0 to Int32.MaxValue range. Each one puts its filters into the
    ''' matching slots of the seven-argument call and fills the rest with Nothing or
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads that pair an agent with a time stamp pass ConversationType.Undefined whenever no
    ''' conversation type is among their parameters, as in the skill and language variants that
    ''' follow.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads without an agent pass Nothing in the second slot, even when a time stamp and
    ''' several other filters are given.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' From here to the single-filter forms, no time stamp is taken, so Nothing goes in the first
    ''' slot. This agent-first group covers each non-empty combination of conversation type, skill
    ''' and language alongside the agent.
    ''' </summary>
    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Without a time stamp or agent: conversation type with skill, language or both, and skill
    ''' with language. The single-filter forms follow.
    ''' </summary>
    Public Function QuickPickedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter forms with the full range; for example, QuickPickedDuration(agent) forwards
    ''' (Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue).
    ''' </summary>
    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(conversationType As ConversationType) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function QuickPickedDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' From here on the caller supplies upper while lower stays 0, giving the range 0 to upper.
    ''' This group mirrors the full-range overloads above, with upper appended as the last argument.
    ''' For example, QuickPickedDuration(agent, 30) forwards (Nothing, agent,
    ''' ConversationType.Undefined, Nothing, Nothing, 0, 30).
    ''' </summary>
    Public Function QuickPickedDuration(upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time-stamp-first forms with an upper bound, matching the full-range time-stamp group one for
    ''' one.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent-first forms with an upper bound; the time-stamp slot is Nothing and any missing
    ''' conversation type is Undefined.
    ''' </summary>
    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation-type and skill-with-language combinations with an upper bound, with no time
    ''' stamp or agent.
    ''' </summary>
    Public Function QuickPickedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function QuickPickedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function QuickPickedDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Single-filter forms with an upper bound; for example, QuickPickedDuration(language, 50)
    ''' forwards (Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, 50).
    ''' </summary>
    Public Function QuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(conversationType As ConversationType, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function QuickPickedDuration(language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Here both bounds come from the caller. The only such forms are the no-filter, time-stamp,
    ''' time-stamp-with-agent, time-stamp-with-conversation-type and time-stamp-with-skill
    ''' overloads. Any other filter combination with an explicit lower bound goes through the
    ''' seven-argument call. For example, QuickPickedDuration(5, 20) forwards (Nothing, Nothing,
    ''' ConversationType.Undefined, Nothing, Nothing, 5, 20).
    ''' </summary>
    Public Function QuickPickedDuration(lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Each time-stamp form with explicit bounds differs from the matching upper-only overload only
    ''' by passing the caller's lower instead of 0.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill with both bounds; the agent and language slots are Nothing and the
    ''' conversation type is Undefined.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function


End Class
