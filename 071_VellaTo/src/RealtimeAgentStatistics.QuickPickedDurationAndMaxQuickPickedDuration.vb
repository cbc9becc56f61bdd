' Provides the QuickPicked duration statistics of RealtimeAgentStatistics as a set of filtered
' overloads that all funnel into one seven-argument form per statistic. The seven arguments are a
' timeStamp, an agent, a conversation type, a skill, a language and an Int32 lower/upper range.
' Every QuickPickedDuration overload forwards to the full QuickPickedDuration. That full form
' builds a RealtimeAgentConversationStatisticsKey, checks the shared QuickPickedDurationResults
' cache, and on a miss sums the histogram durations of the data returned by
' getConversationResultData before storing the sum. Every MaxQuickPickedDuration overload only
' fills in defaults and forwards to the seven-argument MaxQuickPickedDuration.
Imports ProtoBuf
Imports ProtoBuf.Meta
Imports ProtoBuf.Serializers
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Members"

#End Region

#Region "QuickPicked Results"

#Region "QuickPickedDuration"

    ''' <summary>
    ''' Language-only filter for one timeStamp. Agent and skill go to the full overload as Nothing
    ''' and the conversation type as ConversationType.Undefined. The caller's lower and upper pass
    ''' through unchanged.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent plus skill. The conversation type is not taken from the caller and is always sent as
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are fixed. Only the conversation type is left at
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Fixes every filter except language, which goes on as Nothing.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Like the overload above, but skill is the filter left as Nothing and language is forwarded.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' No agent filter. Agent and language are Nothing, and timeStamp, conversation type and skill
    ''' are forwarded.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function QuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' No agent and no skill. Only the conversation type and the language narrow the result for
    ''' this timeStamp.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language for one timeStamp, with agent Nothing and the conversation type
    ''' Undefined.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here down to the single-filter overloads, no timeStamp is taken and Nothing is
    ''' forwarded in its place. These results are keyed and cached apart from any call that names a
    ''' timeStamp.
    ''' </summary>
    Public Function QuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and skill without a timeStamp. The conversation type is Undefined and language is
    ''' Nothing.
    ''' </summary>
    Public Function QuickPickedDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function QuickPickedDuration(agent As Struct_Agent, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language without a timeStamp or conversation type.
    ''' </summary>
    Public Function QuickPickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill. Of the five filters only timeStamp and language are left
    ''' as Nothing.
    ''' </summary>
    Public Function QuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function QuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Fixes every filter except timeStamp. It differs from the full overload only in that
    ''' timeStamp is forwarded as Nothing.
    ''' </summary>
    Public Function QuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type and skill without agent or timeStamp.
    ''' </summary>
    Public Function QuickPickedDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function QuickPickedDuration(conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language. Only agent and timeStamp are left as Nothing.
    ''' </summary>
    Public Function QuickPickedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language, with every other filter at its placeholder.
    ''' </summary>
    Public Function QuickPickedDuration(skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single-filter overloads start here. Each supplies one dimension plus the range, and the
    ''' other four go on as Nothing or Undefined.
    ''' </summary>
    Public Function QuickPickedDuration(agent As Struct_Agent, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the conversation type narrows the result. The two Nothing values before it stand for
    ''' timeStamp and agent.
    ''' </summary>
    Public Function QuickPickedDuration(conversationType As ConversationType, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function QuickPickedDuration(skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function QuickPickedDuration(language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return QuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Computes the total QuickPicked duration for one combination of filters and range, memoised
    ''' per key. The parameter named ConversationType shares its name with the type, so the
    ''' ConversationType passed to the key constructor below is this argument.
    ''' </summary>
    Public Function QuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        ' The key holds all seven arguments, lower and upper included. Calls that differ only in
        ' their range therefore get separate cache entries and separate computations.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim result As TimeSpan
        ' On a hit, result is filled from the cache and returned at once, and neither
        ' getConversationResultData nor any histogram is consulted.
        If QuickPickedDurationResults.TryGetValue(key, result) = False Then
            ' The same key that indexes the cache is what selects the data. The code below uses
            ' its Count and reads each entry's Value.ConversationHistogram.
            Dim resultData = getConversationResultData(key)
            ' When no entries match, the Sum below is skipped and the result is defined as zero
            ' rather than computed.
            If resultData.Count > 0 Then
                ' Each histogram's QuickPickedDuration for the same lower/upper is reduced to
                ' ticks and the ticks are summed as Int64. For example, entries of 90 s and 30 s
                ' give 900,000,000 + 300,000,000 = 1,200,000,000 ticks, which is 120 s. LINQ's
                ' Int64 Sum is checked, so a total beyond Int64.MaxValue throws OverflowException
                ' and nothing is stored.
                result = New TimeSpan(resultData.Sum(Function(resultEntry) resultEntry.Value.ConversationHistogram.QuickPickedDuration(lower, upper).Ticks))
            Else
                result = TimeSpan.Zero
            End If
            ' The update delegate ignores the value already present and returns this call's
            ' result. If two threads miss on the same key at the same time, both compute the sum
            ' and the later write is the one kept.
            QuickPickedDurationResults.AddOrUpdate(key, result, Function(updateKey, updateValue) result)
        End If
        ' Both the cache-hit and the computed path end here with the same TimeSpan variable.
        Return result
    End Function

#End Region

#Region "MaxQuickPickedDuration"

    ''' <summary>
    ''' Widest form. No filters are set, and the range is 0 to Int32.MaxValue, which the overloads
    ''' without an upper parameter supply by default.
    ''' </summary>
    Public Function MaxQuickPickedDuration() As TimeSpan
        Return MaxQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Only the timeStamp is set. Agent, skill and language are Nothing and the conversation type
    ''' is Undefined.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' timeStamp and agent, with the default 0 to Int32.MaxValue range.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' timeStamp and skill. The agent and language slots around it stay Nothing.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Two-filter combinations with timeStamp start here, each keeping the full default range.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' timeStamp, agent, skill and language are fixed, and the conversation type defaults to
    ''' Undefined.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' timeStamp, agent, conversation type and skill. Language is the only Nothing.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' No agent. The conversation type and skill narrow this timeStamp.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter but agent is set.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' timeStamp with skill and language, everything else at its placeholder.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' From here the timeStamp-free variants forward Nothing for timeStamp, still with range 0 to
    ''' Int32.MaxValue.
    ''' </summary>
    Public Function MaxQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language, with no timeStamp or conversation type.
    ''' </summary>
    Public Function MaxQuickPickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' All filters except timeStamp are fixed.
    ''' </summary>
    Public Function MaxQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, agent, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type and skill only.
    ''' </summary>
    Public Function MaxQuickPickedDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language only.
    ''' </summary>
    Public Function MaxQuickPickedDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter variants with the default range, one per dimension.
    ''' </summary>
    Public Function MaxQuickPickedDuration(agent As Struct_Agent) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(conversationType As ConversationType) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(skill As Struct_Skill) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxQuickPickedDuration(language As Struct_Language) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Variants taking upper begin here. Each fixes lower at 0 and forwards the given upper in
    ''' place of Int32.MaxValue. For example, MaxQuickPickedDuration(30) forwards (Nothing, Nothing,
    ''' Undefined, Nothing, Nothing, 0, 30).
    ''' </summary>
    Public Function MaxQuickPickedDuration(upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' timeStamp with a caller-chosen upper bound and no other filter.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' timeStamp and agent with a caller-chosen upper bound.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' timeStamp and skill. Lower stays 0 and the caller's upper is passed on.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' timeStamp, agent and conversation type with the caller's upper.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' timeStamp, agent, skill and language with the caller's upper. The conversation type is
    ''' Undefined.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Four filters with the caller's upper bound. Language is the slot left as Nothing.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same as the overload above, except that skill is Nothing and language is forwarded.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' No agent. timeStamp, conversation type and skill are forwarded with lower 0 and the caller's
    ''' upper.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' No agent. timeStamp, conversation type, skill and language are forwarded with the caller's
    ''' upper bound and lower fixed at 0.
    ''' </summary>
    Public Function MaxQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As TimeSpan
        Return MaxQuickPickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

#End Region


#End Region

End Class
