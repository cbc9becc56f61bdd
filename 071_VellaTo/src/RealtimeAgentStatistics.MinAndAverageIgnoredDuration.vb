' Answers "shortest ignored duration" and "average ignored duration" queries over realtime
' conversation statistics, filtered by any mix of time stamp, agent, conversation type, skill and
' language, plus an integer lower/upper range. Every public overload fills each filter it does not
' take with Nothing, or with ConversationType.Undefined for the conversation type. It then
' forwards to a seven-argument worker, so filtering and caching are decided in one place. The
' minimum worker builds a RealtimeAgentConversationStatisticsKey and looks it up in the shared
' MinIgnoredDurationResults cache; only on a miss does it gather matching data through
' getConversationResultData and reduce each entry's histogram to one minimum. The average
' overloads use the range 0 through Integer.MaxValue unless an upper bound is passed, and even
' then the lower bound stays 0.
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics
    ''' <summary>
    ''' None of the Min overloads defaults the range: each takes lower and upper explicitly and
    ''' passes them on unchanged, so the caller picks the range every time. In this variant the
    ''' skill filter is set and language is passed as Nothing.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Mirrors the skill variant with language set and skill passed as Nothing; Struct_Skill and
    ''' Struct_Language are different parameter types, so overload resolution chooses between the
    ''' two by the argument's type.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Overloads without an agent argument pass Nothing in the agent slot, so the key is built with
    ''' the agent unset.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type, skill and language are all set here; only the agent is left
    ''' as Nothing.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Where no conversation type is taken, ConversationType.Undefined is passed rather than
    ''' Nothing, the same value every other overload in this file uses for that slot.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here the Min overloads take no time stamp and pass Nothing for it; the remaining
    ''' filters follow the same Nothing/Undefined pattern as above.
    ''' </summary>
    Public Function MinIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinIgnoredDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinIgnoredDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MinIgnoredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Widest agent overload without a time stamp: agent, conversation type, skill and language are
    ''' all forwarded.
    ''' </summary>
    Public Function MinIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent-free and time-free group: only conversation type, skill and language can narrow the
    ''' query.
    ''' </summary>
    Public Function MinIgnoredDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinIgnoredDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinIgnoredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinIgnoredDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single-filter overloads: each sets exactly one of agent, conversation type, skill or
    ''' language and leaves every other filter unset.
    ''' </summary>
    Public Function MinIgnoredDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinIgnoredDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinIgnoredDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinIgnoredDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Worker behind every MinIgnoredDuration overload. It returns the smallest per-entry minimum
    ''' over all conversation data matching the key, computes it once per distinct key, and serves
    ''' later calls with an equal key from MinIgnoredDurationResults.
    ''' </summary>
    Public Function MinIgnoredDuration(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                ConversationType As ConversationType,
                skill As Struct_Skill,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
            ) As TimeSpan

        Dim result As TimeSpan
        ' lower and upper go into the key as well as into the histogram call, so identical filters
        ' with different ranges are cached separately; for example, the ranges (0, 10) and (0, 20)
        ' produce two cache entries.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' On a hit, TryGetValue fills result and the method returns it without calling
        ' getConversationResultData again; nothing in this method removes or recomputes an entry
        ' once it is stored.
        If MinIgnoredDurationResults.TryGetValue(key, result) = False Then
            ' The whole key is handed over, so which conversation data matches the filters is
            ' decided inside getConversationResultData rather than here.
            Dim resultData = getConversationResultData(key)
            ' The Count check is needed because Enumerable.Min throws InvalidOperationException on
            ' an empty sequence of a non-nullable type such as TimeSpan.
            If resultData.Count > 0 Then
                ' Each entry's histogram first reduces itself to its own minimum within
                ' lower..upper, then Min picks the smallest of those values; for example, entries
                ' yielding 00:00:12, 00:00:05 and 00:00:30 give 00:00:05.
                result = resultData.Min(Function(x) x.Value.ConversationHistogram.MinIgnoredDuration(lower, upper))
            Else
                ' No matching data yields TimeSpan.Zero, which a caller cannot tell apart from a
                ' genuine minimum of zero; this zero is cached like any other result.
                result = TimeSpan.Zero
            End If

            ' AddOrUpdate is used instead of Add so that a key stored by another caller between
            ' the lookup and this line raises no error; the update lambda ignores the existing
            ' value v and writes this call's result.
            MinIgnoredDurationResults.AddOrUpdate(key, result, Function(k As RealtimeAgentConversationStatisticsKey, v As TimeSpan) result)
        End If

        Return result
    End Function

    ''' <summary>
    ''' The Average overloads mirror the Min ones but supply the range themselves. Here every filter
    ''' is unset and the range is 0 to Integer.MaxValue, the widest an Integer bound allows.
    ''' </summary>
    Public Function AverageIgnoredDuration() As TimeSpan
        Return AverageIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time-stamp-only query: the other filters stay unset and the full 0..Integer.MaxValue range
    ''' is kept.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Combinations with both a time stamp and an agent; skill and language are passed as Nothing
    ''' whenever the overload does not take them.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language are both set here while the conversation type stays Undefined.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time-stamped overloads without an agent pass Nothing in the agent slot.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here the full-range overloads take no time stamp and pass Nothing for it.
    ''' </summary>
    Public Function AverageIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return AverageIgnoredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return AverageIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, skill and language are set, with no time stamp and an Undefined conversation type.
    ''' </summary>
    Public Function AverageIgnoredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return AverageIgnoredDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageIgnoredDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return AverageIgnoredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter, full-range overloads: each sets exactly one of agent, conversation type,
    ''' skill or language.
    ''' </summary>
    Public Function AverageIgnoredDuration(agent As Struct_Agent) As TimeSpan
        Return AverageIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(conversationType As ConversationType) As TimeSpan
        Return AverageIgnoredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(skill As Struct_Skill) As TimeSpan
        Return AverageIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageIgnoredDuration(language As Struct_Language) As TimeSpan
        Return AverageIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Upper-bound overloads narrow the range to 0..upper, and none of them lets the caller set
    ''' lower. For example, AverageIgnoredDuration(60) forwards Nothing, Nothing, Undefined,
    ''' Nothing, Nothing, 0, 60.
    ''' </summary>
    Public Function AverageIgnoredDuration(upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Same filter combinations as the full-range time-stamped overloads above, with the caller's
    ''' upper replacing Integer.MaxValue as the last argument.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Upper-bound variants combining time stamp and agent with a conversation type; skill and
    ''' language stay Nothing.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent, skill and language are all set with the caller's upper bound; the
    ''' conversation type is Undefined.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time-stamped, agent-free upper-bound variants pass Nothing for the agent.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp with skill and language only; agent is Nothing and the conversation type is
    ''' Undefined.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper-bound variants without a time stamp pair the agent with exactly one of conversation
    ''' type, skill or language, and each passes Nothing for the time stamp.
    ''' </summary>
    Public Function AverageIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

End Class
