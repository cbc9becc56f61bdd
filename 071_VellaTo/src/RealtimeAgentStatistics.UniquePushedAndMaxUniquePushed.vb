' Answers "unique pushed" queries for agent conversations, filtered by any mix of time stamp,
' agent, conversation type, skill and language plus a lower and upper bound. Every short
' UniquePushed overload fills the filters it does not take and forwards to the seven-argument
' UniquePushed. That overload builds a key, looks it up in the shared UniquePushedResults cache,
' and on a miss sums the histogram counts of the entries that getConversationResultData returns
' for that key. The MaxUniquePushed overloads likewise forward to a seven-argument
' MaxUniquePushed, always with lower set to 0.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "PushedResults"

    ''' <summary>
    ''' Of the short UniquePushed overloads, this is the only one that passes a time stamp. All the
    ''' others send Nothing in that position, so their cache keys and data lookups carry no time
    ''' filter.
    ''' </summary>
    Public Function UniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads from here on pass Nothing for every filter the caller does not supply, and
    ''' ConversationType.Undefined when no conversation type is given. So two calls reach the same
    ''' cache key only when every forwarded argument, lower and upper included, matches.
    ''' </summary>
    Public Function UniquePushed(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function UniquePushed(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function UniquePushed(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The agent, skill and language filters can be combined freely. This overload and the one at
    ''' the agent-and-conversation-type level differ only in which positions receive Nothing before
    ''' forwarding.
    ''' </summary>
    Public Function UniquePushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function UniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function UniquePushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the widest filter set without a time stamp: agent, conversation type, skill and
    ''' language are all forwarded, and only the time stamp is Nothing.
    ''' </summary>
    Public Function UniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This group leaves the agent out (Nothing) but keeps the conversation type. The result
    ''' therefore covers whatever entries getConversationResultData yields for that type and the
    ''' other given filters, with no agent restriction applied by this code.
    ''' </summary>
    Public Function UniquePushed(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function UniquePushed(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function UniquePushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language are given, and the conversation type falls back to
    ''' ConversationType.Undefined. The time stamp and agent are Nothing.
    ''' </summary>
    Public Function UniquePushed(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Each of the four single-filter overloads that follow forwards exactly one filter. The other
    ''' three filters and the time stamp are left unset.
    ''' </summary>
    Public Function UniquePushed(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Here the conversation type is the only filter. The agent, skill, language and time stamp
    ''' positions are all Nothing.
    ''' </summary>
    Public Function UniquePushed(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function UniquePushed(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function UniquePushed(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Does the real work for every UniquePushed overload. It returns the cached number when one
    ''' exists for this exact argument set; otherwise it computes the number, stores it and returns
    ''' it. Later calls with an equal key return the stored value without reading conversation data
    ''' again.
    ''' </summary>
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Dim value As Integer
        ' All seven arguments, including lower and upper, go into the key. For example, (agentA,
        ' 0, 10) and (agentA, 0, 20) are cached as two separate entries.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, conversationType, skill, language, lower, upper)
        ' On a hit, TryGetValue fills value and the method skips straight to the return, so none
        ' of the lines below run.
        If Not UniquePushedResults.TryGetValue(key, value) Then
            ' The same key that indexes the cache also selects the source entries. This keeps the
            ' cached number tied to the exact filter set that produced it.
            Dim resultData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
            ' With no matching entries, the method takes the else branch. It still records a
            ' result, 0, so repeated queries for an empty combination are answered from the cache.
            If resultData.Count > 0 Then
                ' The method asks each entry's histogram for its own count within lower..upper and
                ' adds them up. For example, two entries answering 2 and 3 give 5. If the total
                ' exceeds Integer.MaxValue, Enumerable.Sum throws OverflowException before
                ' anything is cached.
                value = resultData.Sum(Function(o) o.Value.ConversationHistogram.UniquePushed(lower, upper))
            Else
                ' A zero is stored just like a computed sum, so an empty result is cached too.
                value = 0
            End If
            ' The update function ignores the value already stored and returns this call's result.
            ' If another caller stored the same key after the TryGetValue miss, its value is
            ' replaced by this one.
            UniquePushedResults.AddOrUpdate(key, value, Function(k, v) value)
        End If
        ' The method returns either the cached number or the freshly stored one. For a given key,
        ' both paths yield the same kind of sum.
        Return value
    End Function

#End Region

    ''' <summary>
    ''' Every MaxUniquePushed overload forwards with lower fixed at 0. Those without an upper
    ''' parameter pass Integer.MaxValue, so the range is bounded below by 0 and above only by the
    ''' integer limit. With no arguments at all, every filter is unset.
    ''' </summary>
    Public Function MaxUniquePushed() As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With only a time stamp, the agent, skill and language positions get Nothing and the
    ''' conversation type gets ConversationType.Undefined.
    ''' </summary>
    Public Function MaxUniquePushed(timeStamp As TimeStamp) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here to the single-filter overloads, the time stamp leads and is combined with one or
    ''' more of agent, conversation type, skill and language. Every omitted position is filled the
    ''' same way as in the UniquePushed overloads.
    ''' </summary>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return MaxUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MaxUniquePushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MaxUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language are given with a time stamp, and the conversation type falls back
    ''' to ConversationType.Undefined.
    ''' </summary>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return MaxUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MaxUniquePushed(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MaxUniquePushed(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here the time stamp is Nothing. These overloads mirror the earlier time-stamped
    ''' combinations with the time filter removed.
    ''' </summary>
    Public Function MaxUniquePushed(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MaxUniquePushed(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(agent As Struct_Agent, language As Struct_Language) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MaxUniquePushed(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MaxUniquePushed(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This passes every filter except the time stamp and keeps the default upper of
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MaxUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePushed(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MaxUniquePushed(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(conversationType As ConversationType, language As Struct_Language) As Integer
        Return MaxUniquePushed(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePushed(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Each of the four overloads that follow forwards a single filter with the full
    ''' 0..Integer.MaxValue range.
    ''' </summary>
    Public Function MaxUniquePushed(agent As Struct_Agent) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(conversationType As ConversationType) As Integer
        Return MaxUniquePushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePushed(skill As Struct_Skill) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the last overload with the default upper bound; everything after it takes an
    ''' explicit upper.
    ''' </summary>
    Public Function MaxUniquePushed(language As Struct_Language) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here on, every MaxUniquePushed overload takes an explicit upper value, while lower
    ''' stays 0. These overloads repeat the filter combinations above, and this one has no filters
    ''' at all. For example, MaxUniquePushed(50) forwards (Nothing, Nothing, Undefined, Nothing,
    ''' Nothing, 0, 50).
    ''' </summary>
    Public Function MaxUniquePushed(upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This matches the time-stamp-only overload above, except that the caller's upper replaces
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The time stamp, agent, skill and language are combined with a caller-chosen upper. Only the
    ''' conversation type is left at ConversationType.Undefined.
    ''' </summary>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The overloads that follow drop the time stamp but still take an explicit upper. The omitted
    ''' filters are filled exactly as in their default-range counterparts.
    ''' </summary>
    Public Function MaxUniquePushed(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxUniquePushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the widest filter set without a time stamp in the explicit-upper group.
    ''' </summary>
    Public Function MaxUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxUniquePushed(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxUniquePushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxUniquePushed(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The last four overloads each forward one filter together with the caller's upper and a lower
    ''' of 0.
    ''' </summary>
    Public Function MaxUniquePushed(agent As Struct_Agent, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePushed(skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This is the language-only variant with an explicit upper; the time stamp, agent and skill
    ''' are Nothing and the conversation type is ConversationType.Undefined.
    ''' </summary>
    Public Function MaxUniquePushed(language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

End Class
