' Answers statistics queries on RealtimeAgentStatistics through families of overloads that differ
' only in which filters the caller names. Each AveragePickedDuration overload fills every filter
' it does not take with Nothing, ConversationType.Undefined or a lower bound of 0, then forwards
' to the seven-parameter AveragePickedDuration, which alone does the work. That method turns the
' seven values into a RealtimeAgentConversationStatisticsKey and returns the stored answer from
' AveragePickedDurationResults when there is one. Otherwise it averages the matching entries
' returned by getConversationResultData and stores the result under that key. The Presented
' overloads forward the same way, with a fixed range of 0 to Integer.MaxValue.
Imports System.Collections.Concurrent
Imports System.Linq
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Narrowest form: only the upper bound is given, so the lower bound is 0, timestamp, agent,
    ''' skill and language are Nothing, and the conversation type is Undefined.
    ''' </summary>
    Public Function AveragePickedDuration(upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Up to the overload taking agent alone, the lower bound stays 0 and the overloads vary only
    ''' which filters they pass. Forwarded arguments always go in the order timeStamp, agent,
    ''' conversationType, skill, language, lower, upper, and any new overload must keep that order.
    ''' </summary>
    Public Function AveragePickedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Passing ConversationType.Undefined to this overload forwards exactly the same seven
    ''' arguments as the timestamp-only overload, so both calls build keys from identical values.
    ''' </summary>
    Public Function AveragePickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language together; the conversation type stays Undefined, which is the
    ''' value these overloads use when no type is given.
    ''' </summary>
    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type with skill but no agent: the agent slot gets Nothing, as in every overload
    ''' whose signature lacks an agent.
    ''' </summary>
    Public Function AveragePickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads without a timestamp pass Nothing for it, which VB turns into the default value of
    ''' the TimeStamp type. What that value means for matching is decided by the key and
    ''' getConversationResultData, not here.
    ''' </summary>
    Public Function AveragePickedDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Forms without timestamp or agent start here, so only type, skill and language filters reach
    ''' the key.
    ''' </summary>
    Public Function AveragePickedDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AveragePickedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function AveragePickedDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Single-filter forms without a timestamp. VB chooses among them by parameter type alone, so
    ''' Struct_Agent, ConversationType, Struct_Skill and Struct_Language must stay distinct types or
    ''' these signatures would collide.
    ''' </summary>
    Public Function AveragePickedDuration(agent As Struct_Agent, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AveragePickedDuration(language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Second half of the family: the same filter combinations, but the caller sets the lower bound
    ''' instead of it defaulting to 0. Called with two Integer values, this overload wins over the
    ''' ConversationType-plus-range one because it matches exactly, so a conversation type must be
    ''' passed as the enum.
    ''' </summary>
    Public Function AveragePickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both bounds go unchanged into the key and later into each histogram's own
    ''' AveragePickedDuration call, so they must mean the same thing in both places.
    ''' </summary>
    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AveragePickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Widest filtered form without a timestamp: the caller supplies agent, type, skill, language
    ''' and both bounds.
    ''' </summary>
    Public Function AveragePickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function AveragePickedDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AveragePickedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function AveragePickedDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AveragePickedDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePickedDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Last range overload: language only, with both bounds from the caller.
    ''' </summary>
    Public Function AveragePickedDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The result depends only on the key built from all seven arguments. The first call for a key
    ''' computes and stores the average; later calls with an equal key return the stored TimeSpan
    ''' without looking at current data, for as long as that entry stays in
    ''' AveragePickedDurationResults.
    ''' </summary>
    Public Function AveragePickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' The parameter is named ConversationType, like the enum, so inside this body that name
        ' means the caller's value. These seven values are the only input to both the key and the
        ' calculation.
        Dim k As RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim Result As TimeSpan
        ' On a hit TryGetValue fills Result. On a miss Result holds only its default, and both
        ' branches below overwrite it before it is stored.
        If Not AveragePickedDurationResults.TryGetValue(k, Result) Then
            ' getConversationResultData receives the whole key, so filter matching happens there.
            ' The sequence it returns is walked once by Count and again by Average.
            Dim data As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(k)
            ' This guard is needed because Enumerable.Average throws InvalidOperationException on
            ' an empty sequence; with no matching entries the method yields zero instead.
            If data.Count > 0 Then
                ' Each entry's histogram reports its own average within lower..upper, and those
                ' per-entry averages are averaged with equal weight, however many conversations
                ' each entry holds. Example: entries averaging 30 s and 90 s give 300,000,000 and
                ' 900,000,000 ticks. Average returns the Double 600,000,000, and CLng turns it
                ' back into a Long, giving 60 s. CLng rounds a fractional tick average to a whole
                ' tick.
                Result = New TimeSpan(CLng(data.Average(Function(kvp) kvp.Value.ConversationHistogram.AveragePickedDuration(lower, upper).Ticks)))
            Else
                ' Zero is also stored below, so a key that had no data on its first request keeps
                ' answering zero while its entry stays cached.
                Result = TimeSpan.Zero
            End If
            ' Between TryGetValue and this call, another thread may have stored a value for the
            ' same key. The update delegate ignores the old value, so the last writer wins, and
            ' this call still returns its own Result.
            AveragePickedDurationResults.AddOrUpdate(k, Result, Function(key, oldValue) Result)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Presented with no filters: every filter is unset and the range is 0 to Integer.MaxValue, the
    ''' widest non-negative Integer range. None of these Presented overloads lets the caller narrow
    ''' it.
    ''' </summary>
    Public Function Presented() As Integer
        Return Presented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp-only form. Each Presented overload here forwards to the seven-parameter Presented,
    ''' using the same argument order as AveragePickedDuration.
    ''' </summary>
    Public Function Presented(timeStamp As TimeStamp) As Integer
        Return Presented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Presented(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return Presented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Presented(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return Presented(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Presented(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return Presented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Presented(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return Presented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent with conversation type; skill and language stay Nothing.
    ''' </summary>
    Public Function Presented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Presented(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Presented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Presented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language together; the conversation type is Undefined, the value used
    ''' throughout for no type filter.
    ''' </summary>
    Public Function Presented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Presented(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Presented(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return Presented(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Presented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Presented(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Last combination: agent, conversation type and language; skill is Nothing and the range
    ''' stays fixed at 0 to Integer.MaxValue.
    ''' </summary>
    Public Function Presented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Presented(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
End Class
