' Answers "longest pushed duration" queries over conversation statistics, filtered by any mix of
' time stamp, agent, conversation type, skill and language, and limited to a lower/upper integer
' range. Every MaxPushedDuration overload forwards to the seven-argument form, filling each
' omitted filter with Nothing, ConversationType.Undefined or a lower bound of 0. That form builds
' a RealtimeAgentConversationStatisticsKey from all seven values and returns the cached entry in
' MaxPushedDurationResults when there is one. Otherwise it takes the largest per-conversation
' histogram maximum from getConversationResultData, or zero, and caches it. The MinPushedDuration
' overloads forward the same way to a seven-argument MinPushedDuration, with a range of 0 through
' Integer.MaxValue unless an upper bound is given.
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics
    ''' <summary>
    ''' The overloads that take only an upper bound fix the lower bound at 0.
    ''' MaxPushedDuration(type, skill, 30) therefore builds the same key as the seven-argument call
    ''' with Nothing, Nothing, type, skill, Nothing, 0, 30, and shares its cache entry.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Same as the overload above, but filtering by language; the skill slot is passed as Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language are both forwarded here, and time stamp and agent stay Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' When no conversation type is supplied, the overloads pass ConversationType.Undefined rather
    ''' than Nothing. Every query without a type therefore carries that enum value in its key.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent-only filter with lower fixed at 0, so it produces the same key as the agent overload
    ''' taking lower and upper when that one is called with lower 0.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Conversation type alone is forwarded, and the other filters stay empty.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language-only filter, lower 0; this is the last overload that defaults the lower bound.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Range-only query: every filter slot is empty, so the result aggregates whatever
    ''' getConversationResultData returns for a key with no time stamp, agent, type, skill or
    ''' language.
    ''' </summary>
    Public Function MaxPushedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' From here the overloads take a time stamp first. It is passed through unchanged and becomes
    ''' part of the key, so results for different time stamps are cached under different keys.
    ''' </summary>
    Public Function MaxPushedDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp plus agent; conversation type becomes Undefined, and skill and language stay
    ''' Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent and conversation type are forwarded together, and skill and language stay Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The argument order here is agent, skill, language, and the conversation type slot is filled
    ''' with Undefined.
    ''' </summary>
    Public Function MaxPushedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MaxPushedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' This overload and the next fill every slot except one of skill or language, which is passed
    ''' as Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp with conversation type and skill, and no agent; the agent slot is Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MaxPushedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language only; both agent and conversation type take their empty
    ''' values.
    ''' </summary>
    Public Function MaxPushedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The overloads without a time stamp argument put Nothing in that slot. Otherwise they follow
    ''' the same pattern as the time-stamped forms above.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language with an explicit range; the conversation type is Undefined.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MaxPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except the time stamp is supplied, so only that slot of the key is Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Conversation-type combinations without agent or time stamp follow; both slots are Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MaxPushedDuration(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MaxPushedDuration(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' With lower set to 0, this overload and the agent/upper overload above yield identical keys
    ''' and so read and write one cache entry.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPushedDuration(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MaxPushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The only place that computes and caches the maximum. The lower and upper values go both into
    ''' the key and into each histogram call, so the same filters with a different range are
    ''' computed and cached separately.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        ' One key value serves both as the cache lookup and as the filter handed to
        ' getConversationResultData, so the cached value and the data it came from always describe
        ' the same query.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, conversationtype, skill, language, lower, upper)
        Dim durationResult As TimeSpan
        ' On a cache hit, conversation data is not touched at all; this method never recomputes a
        ' key it has already stored.
        If Not MaxPushedDurationResults.TryGetValue(key, durationResult) Then
            ' getConversationResultData receives the whole key, so selecting conversations by time
            ' stamp, agent, type, skill and language happens there. This method only aggregates
            ' what comes back.
            Dim conversations = getConversationResultData(key)
            ' This guard is needed because Max over an empty sequence of TimeSpan values throws
            ' InvalidOperationException.
            If conversations.Count > 0 Then
                ' Each element is a key/value pair whose value's histogram reports its own maximum
                ' for the lower/upper range, and the largest wins. For example, per-conversation
                ' maxima of 00:02:10, 00:05:00 and 00:00:45 give 00:05:00.
                durationResult = conversations.Max(Function(conversation) conversation.Value.ConversationHistogram.MaxPushedDuration(lower, upper))
            Else
                ' With no matching conversations the result is TimeSpan.Zero. This zero is cached
                ' like any other value, so later calls with the same key do not query again.
                durationResult = TimeSpan.Zero
            End If
            ' AddOrUpdate stores the value whether or not another caller has already stored one
            ' for this key. If two callers miss the cache for the same key at once and both
            ' compute, the update function keeps the later caller's own result.
            MaxPushedDurationResults.AddOrUpdate(key, durationResult, Function(k, value) durationResult)
        End If
        ' The cached and the freshly computed paths both end here with the value for this key.
        Return durationResult
    End Function

    ''' <summary>
    ''' The parameterless form uses every filter empty and the full range 0 to Integer.MaxValue.
    ''' Every MinPushedDuration overload without an upper argument uses this same range, so it
    ''' matches an explicit-upper overload only when that upper is Integer.MaxValue.
    ''' </summary>
    Public Function MinPushedDuration() As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp only; agent, skill and language are Nothing and the conversation type is
    ''' Undefined, as in the MaxPushedDuration overloads.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and agent are forwarded; the remaining filters take their empty values.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent and conversation type; skill and language stay Nothing.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, skill and language with a time stamp; the conversation type slot gets Undefined.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' These two overloads forward all filters except one of skill or language.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time-stamped overloads without an agent pass Nothing in the agent slot.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Overloads without a time stamp put Nothing there, mirroring MaxPushedDuration. Unlike
    ''' MaxPushedDuration, no MinPushedDuration overload takes a lower bound; it is always 0.
    ''' </summary>
    Public Function MinPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan
        Return MinPushedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinPushedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, skill and language without a conversation type; the type defaults to Undefined.
    ''' </summary>
    Public Function MinPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinPushedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every filter except the time stamp is supplied, still over the full 0 to Integer.MaxValue
    ''' range.
    ''' </summary>
    Public Function MinPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Conversation type combined with skill and/or language, with agent and time stamp both
    ''' Nothing.
    ''' </summary>
    Public Function MinPushedDuration(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language alone; the conversation type is Undefined.
    ''' </summary>
    Public Function MinPushedDuration(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The single-filter forms start here, each leaving the other four slots empty.
    ''' </summary>
    Public Function MinPushedDuration(ByVal agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return MinPushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal conversationType As ConversationType) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushedDuration(ByVal language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only an upper bound, with lower fixed at 0 and all filters empty, so
    ''' MinPushedDuration(Integer.MaxValue) forwards exactly what the parameterless overload does.
    ''' </summary>
    Public Function MinPushedDuration(ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp plus upper bound; the lower bound is still 0.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent and upper bound, with the other filters empty and the lower bound 0.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
End Class
