' Computes the longest and shortest connected durations of conversations, for any combination of
' timestamp, agent, conversation type, skill and language, within a lower/upper range. Each public
' overload only fills in the dimensions the caller leaves out and forwards to a seven-argument
' core, so all filtering and caching happens in one place. The maximum core builds a
' RealtimeAgentConversationStatisticsKey, checks MaxConnectedDurationResults first and only on a
' miss scans the entries returned by getConversationResultData. It then stores the result,
' including a zero for "no data", so a repeat call with the same key skips the scan. The minimum
' overloads always pass 0 as the lower bound and Integer.MaxValue as the upper bound unless the
' caller gives one.
Imports VellaTo.GeneralDefinitions


Partial Public Class RealtimeAgentStatistics

#Region "Max connected duration"

    ''' <summary>
    ''' These two overloads take the same leading arguments and differ only in whether the fourth is
    ''' a skill or a language; the slot not supplied is passed to the core as Nothing.
    ''' </summary>
    Public Function MaxConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Overloads that take no agent pass Nothing for it, so the key holds no agent value.
    ''' </summary>
    Public Function MaxConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MaxConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Overloads that take no conversation type pass ConversationType.Undefined in its place,
    ''' because that argument is not filled with Nothing.
    ''' </summary>
    Public Function MaxConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' From here on the overloads take no timeStamp and pass Nothing for it. Every
    ''' MaxConnectedDuration overload still requires both lower and upper; none supplies default
    ''' bounds.
    ''' </summary>
    Public Function MaxConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxConnectedDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MaxConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MaxConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MaxConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    Public Function MaxConnectedDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxConnectedDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MaxConnectedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MaxConnectedDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Single-dimension overloads: each sets one filter and leaves the other four as Nothing or
    ''' ConversationType.Undefined. For example, MaxConnectedDuration(agentA, 0, 60) reaches the
    ''' core as (Nothing, agentA, Undefined, Nothing, Nothing, 0, 60).
    ''' </summary>
    Public Function MaxConnectedDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxConnectedDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxConnectedDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxConnectedDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Core of every maximum overload. The parameter is named ConversationType, so inside this body
    ''' that name means the argument passed in, not the type. The result depends only on the seven
    ''' values placed in the key, so callers that reach this method by different overloads but with
    ''' the same values build the key from identical arguments.
    ''' </summary>
    Public Function MaxConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        'check if data exist
        Dim key As RealtimeAgentConversationStatisticsKey
        ' Left at TimeSpan's default until TryGetValue fills it on a hit or one of the branches
        ' below assigns it on a miss.
        Dim result As TimeSpan
        ' lower and upper belong to the key, so the same filters with different bounds are
        ' computed and cached separately; (agentA, 0, 60) and (agentA, 0, 120) are two entries.
        key = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' The Then branch is empty on purpose: on a hit TryGetValue has already written the cached
        ' value into result through its ByRef argument, and it is returned unchanged below.
        If MaxConnectedDurationResults.TryGetValue(key, result) Then
        Else
            ' Cache miss: getConversationResultData gets the same key and supplies the key/entry
            ' pairs the maximum is taken over.
            Dim values As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = Me.getConversationResultData(key)
            ' Guard needed because Enumerable.Max over an empty sequence of a non-nullable value
            ' such as TimeSpan throws InvalidOperationException. Count() and Max each walk the
            ' sequence, so values is enumerated twice.
            If values.Count > 0 Then
                ' Each entry's histogram gets the same lower and upper bounds and returns its own
                ' maximum; the overall result is the largest of those. With two entries whose
                ' histograms give 00:02:10 and 00:05:00, the result is 00:05:00.
                result = values.Max(Function(x) x.Value.ConversationHistogram.MaxConnectedDuration(lower, upper))
            Else
                ' No matching entries gives TimeSpan.Zero, which the caller cannot tell apart from
                ' entries whose maximum really is zero.
                result = TimeSpan.Zero
            End If
            ' The zero from the empty case is stored too, so later calls with this key return it
            ' without rescanning. The update delegate ignores the value already present and writes
            ' this call's result, so when two calls compute the same key at once, the one that
            ' writes last decides what stays cached.
            MaxConnectedDurationResults.AddOrUpdate(key, result, Function(x, y) result)
        End If
        ' Both the cache-hit path and the computed path return through here.
        Return result
    End Function
#End Region

    ''' <summary>
    ''' The MinConnectedDuration overloads forward to a seven-argument MinConnectedDuration with the
    ''' same argument order as the maximum core. Every one of them passes 0 as lower. This one sets
    ''' no filter at all and uses the full range 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinConnectedDuration() As TimeSpan
        Return MinConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Overloads that begin with a timeStamp: each fills the dimensions it does not take with
    ''' Nothing, or ConversationType.Undefined for the type, and uses the full range 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinConnectedDuration(timeStamp As TimeStamp) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language together, with no conversation type: the type slot gets
    ''' ConversationType.Undefined while agent and timestamp pass through.
    ''' </summary>
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Overloads without a timeStamp pass Nothing as the first argument; the bounds stay at 0 and
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinConnectedDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MinConnectedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-dimension minimum overloads, mirroring the single-dimension maximum ones but with the
    ''' bounds fixed at 0 and Integer.MaxValue instead of taken from the caller.
    ''' </summary>
    Public Function MinConnectedDuration(agent As Struct_Agent) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(conversationType As ConversationType) As TimeSpan
        Return MinConnectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(skill As Struct_Skill) As TimeSpan
        Return MinConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinConnectedDuration(language As Struct_Language) As TimeSpan
        Return MinConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Overloads that end in upper let the caller narrow only the top of the range; lower stays 0.
    ''' MinConnectedDuration(60) forwards as (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 60).
    ''' </summary>
    Public Function MinConnectedDuration(upper As Integer) As TimeSpan
        Return MinConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Same filter combinations as the timestamp overloads above, with the caller's upper in place
    ''' of Integer.MaxValue.
    ''' </summary>
    Public Function MinConnectedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Combinations with an agent and a conversation type: the type is passed through as given, and
    ''' whichever of skill and language is not taken is Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Four filters plus upper: only the conversation type is left as ConversationType.Undefined.
    ''' </summary>
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent-based overloads with an upper bound and no timeStamp: the first argument is Nothing
    ''' and lower is 0.
    ''' </summary>
    Public Function MinConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinConnectedDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MinConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and skill with an upper bound; language and timeStamp are passed as
    ''' Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinConnectedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
End Class
