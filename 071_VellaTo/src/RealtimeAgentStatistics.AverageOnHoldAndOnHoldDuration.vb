' Computes two on-hold statistics, an average on-hold value and an on-hold duration, filtered by
' any mix of time stamp, agent, conversation type, skill, language and a lower and upper bound.
' Each short overload fills in the filters it does not take and hands everything to a
' seven-argument overload. It uses Nothing for a missing time stamp, agent, skill or language, and
' ConversationType.Undefined for a missing conversation type. The seven-argument AverageOnHold
' packs all filters into a RealtimeAgentConversationStatisticsKey and looks that key up in
' AverageOnHoldResults. Only on a miss does it average the histograms returned by
' getConversationResultData and store the result under the same key. The OnHoldDuration overloads
' fix the lower bound at 0 and use Integer.MaxValue as the upper bound unless the caller gives
' one.
Option Explicit On
Option Strict On
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Every AverageOnHold overload from here down to the seven-argument one requires both bounds
    ''' and passes them through unchanged; only the filters it does not take are replaced, here the
    ''' agent with Nothing. All of them end in the same cached call, so two overloads that produce
    ''' equal argument lists read and write one cache entry.
    ''' </summary>
    Public Function AverageOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(timeStamp, Nothing, conversationType, skill, Nothing, [lower], [upper])
    End Function
    ''' <summary>
    ''' Same as the overload above but with a language filter; the agent is still passed as Nothing,
    ''' so the result covers all agents matching the other filters.
    ''' </summary>
    Public Function AverageOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(timeStamp, Nothing, conversationType, skill, language, [lower], [upper])
    End Function
    ''' <summary>
    ''' Skill is passed as Nothing here, while the time stamp, conversation type and language are
    ''' kept.
    ''' </summary>
    Public Function AverageOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(timeStamp, Nothing, conversationType, Nothing, language, [lower], [upper])
    End Function
    ''' <summary>
    ''' When no conversation type is given, ConversationType.Undefined is passed rather than
    ''' Nothing, the same value every other overload uses for an omitted type, so the key always
    ''' sees one value for that case.
    ''' </summary>
    Public Function AverageOnHold(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, [lower], [upper])
    End Function
    ''' <summary>
    ''' The overloads that start with an agent pass Nothing for the time stamp, so their keys carry
    ''' no time stamp and never share an entry with a time-stamped call for the same agent.
    ''' </summary>
    Public Function AverageOnHold(agent As Struct_Agent, conversationType As ConversationType, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, agent, conversationType, Nothing, Nothing, [lower], [upper])
    End Function
    ''' <summary>
    ''' Agent plus skill, with ConversationType.Undefined for the type and Nothing for the language.
    ''' </summary>
    Public Function AverageOnHold(agent As Struct_Agent, skill As Struct_Skill, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, [lower], [upper])
    End Function
    Public Function AverageOnHold(agent As Struct_Agent, language As Struct_Language, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, [lower], [upper])
    End Function
    ''' <summary>
    ''' Agent, skill and language together; only the time stamp and the conversation type are left
    ''' unfiltered.
    ''' </summary>
    Public Function AverageOnHold(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, agent, ConversationType.Undefined, skill, language, [lower], [upper])
    End Function
    Public Function AverageOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, agent, conversationType, skill, Nothing, [lower], [upper])
    End Function
    Public Function AverageOnHold(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, agent, conversationType, Nothing, language, [lower], [upper])
    End Function
    ''' <summary>
    ''' The most specific agent overload: everything except the time stamp is passed through, and
    ''' Nothing is supplied for the time stamp.
    ''' </summary>
    Public Function AverageOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, agent, conversationType, skill, language, [lower], [upper])
    End Function
    ''' <summary>
    ''' The overloads from here on take neither time stamp nor agent and pass Nothing for both, so
    ''' they cover every agent matching the remaining filters.
    ''' </summary>
    Public Function AverageOnHold(conversationType As ConversationType, skill As Struct_Skill, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, Nothing, conversationType, skill, Nothing, [lower], [upper])
    End Function
    Public Function AverageOnHold(conversationType As ConversationType, language As Struct_Language, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, Nothing, conversationType, Nothing, language, [lower], [upper])
    End Function
    Public Function AverageOnHold(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, Nothing, conversationType, skill, language, [lower], [upper])
    End Function
    ''' <summary>
    ''' Skill and language without a type; ConversationType.Undefined is supplied as in the other
    ''' overloads that omit it.
    ''' </summary>
    Public Function AverageOnHold(skill As Struct_Skill, language As Struct_Language, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, [lower], [upper])
    End Function
    ''' <summary>
    ''' Only the agent is filtered; type, skill and language are all left at their omitted values.
    ''' </summary>
    Public Function AverageOnHold(agent As Struct_Agent, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, [lower], [upper])
    End Function
    ''' <summary>
    ''' Conversation type is the only filter here, still with both bounds required.
    ''' </summary>
    Public Function AverageOnHold(conversationType As ConversationType, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, [lower], [upper])
    End Function
    Public Function AverageOnHold(skill As Struct_Skill, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, [lower], [upper])
    End Function
    ''' <summary>
    ''' The last short AverageOnHold overload; language is the only filter, and the key differs from
    ''' the skill-only one above only in which slot holds a value.
    ''' </summary>
    Public Function AverageOnHold(language As Struct_Language, [lower] As Integer, [upper] As Integer) As Double
        Return Me.AverageOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, [lower], [upper])
    End Function
    ''' <summary>
    ''' Core of AverageOnHold: every overload above ends here. The parameter ConversationType has
    ''' the same name as its type, so inside this body that name means the parameter. The result is
    ''' returned through the function's own name, which doubles as the variable filled by the cache
    ''' lookup and by the averaging below.
    ''' </summary>
    Public Function AverageOnHold(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, [lower] As Integer, [upper] As Integer) As Double
        ' The bounds are part of the key, so the same filters asked with bounds 0 to 10 and with
        ' bounds 0 to 20 are looked up and stored as two separate entries.
        Dim conversationKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, [lower], [upper])
        ' TryGetValue writes straight into the function's return variable, so on a hit that stored
        ' value is returned as is. On a miss it sets the variable to 0, and the Else branch then
        ' overwrites it.
        If AverageOnHoldResults.TryGetValue(conversationKey, AverageOnHold) Then
            'nothing do to.
        Else
            ' The histogram data is fetched only on a cache miss; each of its items exposes a
            ' ConversationHistogram through its Value.
            Dim conversationResult = getConversationResultData(conversationKey)
            ' Enumerable.Average throws on an empty sequence, so the Count check is what keeps a
            ' filter with no matching data from raising an exception. Each matching entry counts
            ' equally in the mean, however much data its histogram holds.
            If conversationResult.Count > 0 Then
                ' This is the mean of the per-entry average on-hold counts over all matching entries. For
                ' example, 30, 60 and 90 give 60.0.
                AverageOnHold = conversationResult.Average(Function(x) x.Value.ConversationHistogram.AverageTotalOnHold(lower, upper))
            Else
                ' No matching data gives 0, which is also cached, so callers cannot tell an empty
                ' match from a real average of zero.
                AverageOnHold = 0
            End If
            ' The update delegate ignores whatever value is already stored and returns the one
            ' just computed, so if two calls miss on the same key at once, the later write wins.
            ' Nothing in this method removes or refreshes entries, so later calls with an equal
            ' key return this stored value without calling getConversationResultData again.
            Call AverageOnHoldResults.AddOrUpdate(conversationKey, AverageOnHold, Function(key, value) AverageOnHold)
        End If
    End Function

    ''' <summary>
    ''' With no arguments every filter is omitted and the bounds are 0 and Integer.MaxValue, the
    ''' full range of non-negative Integer values.
    ''' </summary>
    Public Function OnHoldDuration() As TimeSpan
        Return Me.OnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here down to the single-filter overloads, each OnHoldDuration overload passes 0 and
    ''' Integer.MaxValue as bounds. The only difference between them is which of time stamp, agent,
    ''' type, skill and language are passed through and which become Nothing or
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function OnHoldDuration(timeStamp As TimeStamp) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent and conversation type are kept; skill and language become Nothing.
    ''' </summary>
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent, skill and language are kept; the conversation type becomes
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time-stamped overloads without an agent pass Nothing for the agent and so cover all agents
    ''' matching the other filters.
    ''' </summary>
    Public Function OnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Overloads starting with an agent pass Nothing for the time stamp, matching the agent-first
    ''' AverageOnHold overloads.
    ''' </summary>
    Public Function OnHoldDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Everything but the time stamp is passed through, still with the full 0 to Integer.MaxValue
    ''' range.
    ''' </summary>
    Public Function OnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' No time stamp and no agent: both become Nothing, and the given type, skill or language are
    ''' passed on.
    ''' </summary>
    Public Function OnHoldDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return Me.OnHoldDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-filter overloads: one of agent, type, skill or language is kept and all others take
    ''' their omitted values.
    ''' </summary>
    Public Function OnHoldDuration(agent As Struct_Agent) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(conversationType As ConversationType) As TimeSpan
        Return Me.OnHoldDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(skill As Struct_Skill) As TimeSpan
        Return Me.OnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHoldDuration(language As Struct_Language) As TimeSpan
        Return Me.OnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The overloads from here to the end let the caller cap the range while the lower bound stays
    ''' 0; passing 30, for example, asks for the range from 0 to 30 as the seven-argument overload
    ''' reads it. Only that overload accepts a lower bound other than 0.
    ''' </summary>
    Public Function OnHoldDuration([upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, [upper])
    End Function
    ''' <summary>
    ''' Time stamp plus upper bound; all other filters take their omitted values.
    ''' </summary>
    Public Function OnHoldDuration(timeStamp As TimeStamp, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, [upper])
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, [upper])
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, [upper])
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, skill As Struct_Skill, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, [upper])
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, language As Struct_Language, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, [upper])
    End Function
    ''' <summary>
    ''' Time stamp, agent and type are kept along with the caller's upper bound; skill and language
    ''' become Nothing.
    ''' </summary>
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, [upper])
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, [upper])
    End Function
    ''' <summary>
    ''' The widest time-stamped capped overload without a type: the conversation type becomes
    ''' ConversationType.Undefined and the lower bound stays 0.
    ''' </summary>
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, [upper])
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, [upper])
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, conversationType, skill, Nothing, 0, [upper])
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, agent, conversationType, Nothing, language, 0, [upper])
    End Function
    ''' <summary>
    ''' Time-stamped capped overloads without an agent pass Nothing for it, like their uncapped
    ''' counterparts above.
    ''' </summary>
    Public Function OnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, [upper])
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, conversationType, skill, language, 0, [upper])
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, [upper])
    End Function
    Public Function OnHoldDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, [upper])
    End Function
    ''' <summary>
    ''' Agent-first capped overloads pass Nothing for the time stamp and 0 as the lower bound.
    ''' </summary>
    Public Function OnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, [upper])
    End Function
    Public Function OnHoldDuration(agent As Struct_Agent, skill As Struct_Skill, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, [upper])
    End Function
    Public Function OnHoldDuration(agent As Struct_Agent, language As Struct_Language, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, [upper])
    End Function
    Public Function OnHoldDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, [upper])
    End Function
    Public Function OnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, conversationType, skill, Nothing, 0, [upper])
    End Function
    Public Function OnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, conversationType, Nothing, language, 0, [upper])
    End Function
    ''' <summary>
    ''' Everything except the time stamp is passed, together with the caller's upper bound.
    ''' </summary>
    Public Function OnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(Nothing, agent, conversationType, skill, language, 0, [upper])
    End Function
    ''' <summary>
    ''' No time stamp and no agent: both become Nothing, and the type and skill are passed on with
    ''' the lower bound at 0.
    ''' </summary>
    Public Function OnHoldDuration(conversationType As ConversationType, skill As Struct_Skill, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, [upper])
    End Function
    ''' <summary>
    ''' Conversation type and language with an upper bound; time stamp, agent and skill are passed
    ''' as Nothing.
    ''' </summary>
    Public Function OnHoldDuration(conversationType As ConversationType, language As Struct_Language, [upper] As Integer) As TimeSpan
        Return Me.OnHoldDuration(Nothing, Nothing, conversationType, Nothing, language, 0, [upper])
    End Function

End Class
