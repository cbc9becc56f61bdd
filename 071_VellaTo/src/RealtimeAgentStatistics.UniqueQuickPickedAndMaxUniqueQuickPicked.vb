' Counts unique quick-picked conversations inside a lower..upper range for any mix of time stamp,
' agent, conversation type, skill and language filters. Every short UniqueQuickPicked overload
' forwards to the seven-argument form, passing Nothing for each omitted filter and
' ConversationType.Undefined when no conversation type is given. That form builds a key from all
' seven values and looks it up in UniqueQuickPickedResults. Only on a miss does it sum the
' histograms of the entries getConversationResultData returns for that key, then store the sum.
' The MaxUniqueQuickPicked overloads likewise fill in omitted filters and forward to the
' seven-argument MaxUniqueQuickPicked, always with lower 0 and with either Integer.MaxValue or the
' caller's upper.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.StringManipulations
Imports System.Net.Mail
Imports welleVex.CoreLib
Imports MimeKit
Imports MailKit
Imports MailKit.Net.Smtp
Imports MailKit.Security
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Agent and language go down as Nothing. The lower and upper bounds pass through unchanged and
    ''' become part of the cache key, so each distinct range is computed and stored separately even
    ''' when the filters are the same.
    ''' </summary>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the agent is left as Nothing here. The other filters are passed in the order the
    ''' seven-argument form expects: timeStamp, agent, conversation type, skill, language.
    ''' </summary>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill is the omitted filter in this overload, so Nothing is passed in the skill position.
    ''' Language is passed in the language position.
    ''' </summary>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' There is no conversation type argument, so ConversationType.Undefined is passed. A caller
    ''' that passes Undefined explicitly through another overload builds its key from the same
    ''' values.
    ''' </summary>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads that start with an agent pass Nothing as the time stamp. Their results therefore
    ''' come from whatever getConversationResultData yields for a key without a time stamp.
    ''' </summary>
    Public Function UniqueQuickPicked(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload filters by agent and skill only; conversation type becomes Undefined and
    ''' language becomes Nothing.
    ''' </summary>
    Public Function UniqueQuickPicked(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload filters by agent and language only; skill is Nothing and conversation type is
    ''' Undefined.
    ''' </summary>
    Public Function UniqueQuickPicked(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This overload filters by agent, skill and language with no conversation type. It differs
    ''' from the agent-and-skill overload only in the language slot.
    ''' </summary>
    Public Function UniqueQuickPicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Filters by agent, conversation type and skill, with language left as Nothing.
    ''' </summary>
    Public Function UniqueQuickPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Filters by agent, conversation type and language, with skill left as Nothing.
    ''' </summary>
    Public Function UniqueQuickPicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the most specific overload without a time stamp: every filter except timeStamp is
    ''' supplied by the caller.
    ''' </summary>
    Public Function UniqueQuickPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads from here on carry neither time stamp nor agent, so both are passed as Nothing.
    ''' </summary>
    Public Function UniqueQuickPicked(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Filters by conversation type and language. Nothing fills the time stamp, agent and skill
    ''' positions.
    ''' </summary>
    Public Function UniqueQuickPicked(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Filters by conversation type, skill and language, with no time stamp or agent.
    ''' </summary>
    Public Function UniqueQuickPicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Filters by skill and language only. The type falls back to Undefined and the other two
    ''' filters to Nothing.
    ''' </summary>
    Public Function UniqueQuickPicked(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single-filter overloads start here. Each passes one caller value and the defaults for the
    ''' other four filters.
    ''' </summary>
    Public Function UniqueQuickPicked(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The only filter here is the conversation type. A call with Undefined ends up with the same
    ''' key values as a call that passes no filters at all.
    ''' </summary>
    Public Function UniqueQuickPicked(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The only filter here is the skill.
    ''' </summary>
    Public Function UniqueQuickPicked(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The only filter here is the language.
    ''' </summary>
    Public Function UniqueQuickPicked(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every UniqueQuickPicked overload ends up here. The result for a given filter and range
    ''' combination is computed at most once per cache entry, and later calls are answered from
    ''' UniqueQuickPickedResults.
    ''' </summary>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Dim value As Integer
        ' The key holds all seven arguments, including lower and upper. For example, asking for
        ' range 0..5 and then 0..10 with the same filters creates two separate cache entries.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a hit, TryGetValue has already written the cached count into value, so the method
        ' skips the whole computation and returns it directly.
        If Not UniqueQuickPickedResults.TryGetValue(key, value) Then
            ' The same key object that is used for the cache also selects the matching statistics
            ' entries. How the Nothing and Undefined filter values are matched is decided by
            ' getConversationResultData.
            Dim conversationResultData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
            If conversationResultData.Count > 0 Then
                ' Each matching entry contributes the count its own ConversationHistogram reports
                ' for the same lower..upper range. For example, entries reporting 3 and 5 give a
                ' value of 8, which is cached and returned.
                value = conversationResultData.Sum(Function(kvp) kvp.Value.ConversationHistogram.UniqueQuickPicked(lower, upper))
            Else
                ' When no entries match, the count is 0. That zero is cached like any other
                ' result, so later calls with this key do not query the data again.
                value = 0
            End If
            ' If another thread stored this key after the TryGetValue miss, the update delegate
            ' replaces that entry with this call's value rather than keeping the earlier one.
            UniqueQuickPickedResults.AddOrUpdate(key, value, Function(k, v) value)
        End If
        ' The value returned is either the cached count or the freshly computed one that was just
        ' stored.
        Return value
    End Function

    ''' <summary>
    ''' With no arguments, every filter is at its default and the range covers 0 to
    ''' Integer.MaxValue, the widest range an Integer bound allows.
    ''' </summary>
    Public Function MaxUniqueQuickPicked() As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads without an upper argument pass lower 0 and upper Integer.MaxValue, and they
    ''' differ only in which filters they supply.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Filters by time stamp and agent. Conversation type is Undefined, and skill and language are
    ''' Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Filters by time stamp and conversation type.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Filters by time stamp and skill.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Filters by time stamp and language.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Filters by time stamp, agent and conversation type, with skill and language as Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Filters by time stamp, agent, skill and language. The only default in this call is the
    ''' conversation type, which is Undefined.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Filters by time stamp, agent, conversation type and skill, with language as Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp overloads without an agent pass Nothing in the agent position.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads from here to the single-filter group pass Nothing as the time stamp.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp is given here, with the full 0..Integer.MaxValue range.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Neither time stamp nor agent is given from here on.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(conversationType As ConversationType, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter forms of MaxUniqueQuickPicked follow, each with the full 0..Integer.MaxValue
    ''' range.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(agent As Struct_Agent) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A ConversationType argument selects this overload. A plain Integer argument selects the
    ''' upper-bound overload below, even though both take a single value.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(conversationType As ConversationType) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(skill As Struct_Skill) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueQuickPicked(language As Struct_Language) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads that take an upper argument keep lower fixed at 0 and pass the caller's upper,
    ''' with no check that upper is at least 0. This one applies no filters at all.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp only, with the range capped at the given upper.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp and agent, with a caller-supplied upper bound.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp and conversation type, with a caller-supplied upper bound.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp and skill, with a caller-supplied upper bound.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp and language, with a caller-supplied upper bound.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp, agent and conversation type; skill and language are Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp, agent, skill and language, with conversation type Undefined and a
    ''' caller-supplied upper bound.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp, agent, conversation type and skill; only the language is left as
    ''' Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp, conversation type and skill, with no agent.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp, skill and language, with conversation type Undefined and no agent.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads from here on omit the time stamp but still take an upper bound.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Filters by agent, skill and language, with no time stamp and with conversation type
    ''' Undefined.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp is given here, together with the upper bound. The range
    ''' always starts at 0, as in every MaxUniqueQuickPicked overload here.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
End Class
