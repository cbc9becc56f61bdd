' Answers longest and shortest transferred-duration queries on RealtimeAgentStatistics, narrowed
' by any mix of time stamp, agent, conversation type, skill and language. Every overload forwards
' to a seven-parameter form. It fills each filter it does not take with Nothing, or with
' ConversationType.Undefined for the conversation type, so all variants build the same key shape.
' The seven-parameter maximum builds a RealtimeAgentConversationStatisticsKey and looks it up in
' MaxTransferredDurationResults. Only when the lookup misses does it ask getConversationResultData
' for matching entries and keep the largest histogram maximum. The minimum overloads make the
' integer range optional: without one they pass 0 and Integer.MaxValue, and with a single upper
' they fix the lower bound at 0.
Imports System.Collections.Concurrent
Imports System.Linq
Imports ProtoBuf

Public Partial Class RealtimeAgentStatistics

#Region "Max transferred Duration"

    ''' <summary>
    ''' Broadest maximum query: no time stamp, agent, skill or language, and the Undefined
    ''' conversation type, so only the lower and upper bounds narrow the result. Unlike the minimum
    ''' overloads, every maximum overload here requires both bounds, in the order lower then upper.
    ''' </summary>
    Public Function MaxTransferredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp alone. This call and a direct seven-parameter call with the same
    ''' values build the key from identical arguments.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus agent; conversation type stays Undefined, and skill and language are passed
    ''' as Nothing.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus conversation type. This is the only two-filter time-stamp overload here
    ''' whose second argument is an enum rather than a structure type.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads at this line and the next differ only in the type of the third parameter, so
    ''' the compiler picks by the static type of the argument. A bare Nothing there could match
    ''' several of them, so a caller wanting an unset filter should pick an overload without that
    ''' parameter.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language goes into the fifth slot of the core call, after the skill slot, which stays
    ''' Nothing.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here the time-stamp overloads combine three or four filters; each one only reorders its
    ''' arguments into the fixed core order of time stamp, agent, conversation type, skill,
    ''' language.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and skill with the Undefined conversation type, so the key differs from the one built
    ''' by the overload that also takes a conversation type.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The widest time-stamp overload without a conversation type: four filters plus the range.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and language; the skill slot is Nothing even though it sits between them in the core
    ''' call.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill; only language is left unset.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Same as the previous overload but with language instead of skill; the two cannot clash
    ''' because the skill and language parameters have different types.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill with no agent.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Everything except the agent is set.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and language; agent and skill are Nothing.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language; conversation type falls back to Undefined.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here on the maximum overloads omit the time stamp, which is forwarded as Nothing in the
    ''' first slot.
    ''' </summary>
    Public Function MaxTransferredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and skill without a time stamp or conversation type.
    ''' </summary>
    Public Function MaxTransferredDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and language; the skill slot stays Nothing.
    ''' </summary>
    Public Function MaxTransferredDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with the Undefined conversation type.
    ''' </summary>
    Public Function MaxTransferredDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill; language is Nothing.
    ''' </summary>
    Public Function MaxTransferredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and language; skill is Nothing.
    ''' </summary>
    Public Function MaxTransferredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp is supplied.
    ''' </summary>
    Public Function MaxTransferredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here the agent slot is Nothing as well: conversation type plus skill.
    ''' </summary>
    Public Function MaxTransferredDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type plus language.
    ''' </summary>
    Public Function MaxTransferredDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language, with no time stamp or agent.
    ''' </summary>
    Public Function MaxTransferredDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with the Undefined conversation type.
    ''' </summary>
    Public Function MaxTransferredDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The last four maximum overloads each set a single filter alongside the range; this one sets
    ''' the agent.
    ''' </summary>
    Public Function MaxTransferredDuration(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the conversation type is set.
    ''' </summary>
    Public Function MaxTransferredDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the skill is set.
    ''' </summary>
    Public Function MaxTransferredDuration(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the language is set.
    ''' </summary>
    Public Function MaxTransferredDuration(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Core maximum that every other maximum overload reaches. Inside this method, ConversationType
    ''' names the parameter, not the enum, because Visual Basic is case-insensitive. A value is
    ''' computed at most once per call that misses the cache. A cached value, including a cached
    ''' zero, is returned as is, without consulting getConversationResultData again.
    ''' </summary>
    Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' The bounds are part of the key, so asking for the same filters with a different lower or
        ' upper builds a different key and is cached separately.
        Dim key = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim result As TimeSpan
        ' TryGetValue fills result only on a hit. On a miss the value is computed below and stored
        ' before returning.
        If (Not MaxTransferredDurationResults.TryGetValue(key, result)) Then
            ' The same key that addresses the cache selects the data. Each returned element
            ' exposes a Value whose ConversationHistogram answers the range query.
            Dim lResults = getConversationResultData(key)
            ' The Count check is needed because LINQ Max over an empty sequence of a non-nullable
            ' value type such as TimeSpan throws InvalidOperationException.
            If lResults.Count > 0 Then
                ' Each histogram's own maximum for the range is collected, and the largest wins.
                ' Example: two entries whose histograms report 00:02:00 and 00:05:30 for the given
                ' bounds give a result of 00:05:30.
                result = (From ele In lResults Select ele.Value.ConversationHistogram.MaxTransferredDuration(lower, upper)).Max
            Else
                ' No matching data yields TimeSpan.Zero rather than an exception. This zero is
                ' also cached, so later calls with the same key keep returning it from the
                ' dictionary.
                result = System.TimeSpan.Zero
            End If
            ' AddOrUpdate adds the entry, or, if another caller stored this key after the
            ' TryGetValue miss, replaces that value with this one. The update lambda ignores both
            ' its arguments and returns the locally computed result.
            MaxTransferredDurationResults.AddOrUpdate(key, result, Function(k, v) result)
        End If
        ' Returns either the cached value or the one just computed and stored.
        Return result
    End Function
#End Region

#Region "MinTransferredDuration "
    ''' <summary>
    ''' Minimum over all data: every filter unset and the range widened to 0 through
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinTransferredDuration() As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads without an integer argument all pass the same 0 to Integer.MaxValue range. Two
    ''' calls that differ only in routing therefore build keys from identical arguments.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and agent, default range.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and conversation type, default range.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and skill; this overload and the next differ only in their second parameter's
    ''' type.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and language, default range.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type; skill and language are Nothing.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and skill with the Undefined conversation type.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and language; only the conversation type is left at Undefined.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and language; skill is Nothing.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and language.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill, no agent.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' All filters except the agent.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and language.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language with the Undefined conversation type.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here the default-range minimum overloads omit the time stamp and pass Nothing in its
    ''' slot.
    ''' </summary>
    Public Function MinTransferredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and skill, default range.
    ''' </summary>
    Public Function MinTransferredDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and language, default range.
    ''' </summary>
    Public Function MinTransferredDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language with the Undefined conversation type.
    ''' </summary>
    Public Function MinTransferredDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill.
    ''' </summary>
    Public Function MinTransferredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, conversation type and language.
    ''' </summary>
    Public Function MinTransferredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp, default range.
    ''' </summary>
    Public Function MinTransferredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type and skill, with agent and time stamp unset.
    ''' </summary>
    Public Function MinTransferredDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type and language.
    ''' </summary>
    Public Function MinTransferredDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language.
    ''' </summary>
    Public Function MinTransferredDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language with the Undefined conversation type.
    ''' </summary>
    Public Function MinTransferredDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The single-filter default-range overloads start here: agent only.
    ''' </summary>
    Public Function MinTransferredDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type only. An Integer argument binds to the upper-only overload below rather
    ''' than here, because the enum parameter would need a conversion.
    ''' </summary>
    Public Function MinTransferredDuration(conversationType As ConversationType) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill only, default range.
    ''' </summary>
    Public Function MinTransferredDuration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language only, default range.
    ''' </summary>
    Public Function MinTransferredDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The single Integer is the upper bound, not the lower; the lower is always 0 in this family.
    ''' Example: MinTransferredDuration(30) forwards a range of 0 to 30 with every filter unset.
    ''' </summary>
    Public Function MinTransferredDuration(upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp with an explicit upper bound; the lower bound stays 0.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and an upper bound.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and an upper bound.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and an upper bound; this overload and the next are told apart only by the
    ''' second parameter's type.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, language and an upper bound.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and an upper bound.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and an upper bound, with the Undefined conversation type.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill, language and an upper bound; only the conversation type stays
    ''' Undefined.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, language and an upper bound; skill is Nothing and the lower bound is 0.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
#End Region

End Class
