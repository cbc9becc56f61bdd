' Finds the longest presented duration across realtime conversation statistics. The search can be
' narrowed by time stamp, agent, conversation type, skill, language and an integer lower/upper
' range. Every MaxPresentedDuration overload except the seven-parameter one fills each filter it
' does not take with a default: Nothing, ConversationType.Undefined, 0 for lower or
' Integer.MaxValue for upper. It then calls the seven-parameter version, so all filtering,
' computing and caching happen in that single method. That method builds a
' RealtimeAgentConversationStatisticsKey from its seven inputs and answers from the
' MaxPresentedDurationResults cache when the key is already there. Otherwise it asks
' getConversationResultData for matching entries and takes the largest histogram maximum among
' them. The MinPresentedDuration overloads at the end forward in the same way, with the same
' defaults, to a seven-argument MinPresentedDuration.
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' The overloads that take neither lower nor upper always ask for the whole range 0 to
    ''' Integer.MaxValue and never carry a time stamp, so the time stamp in their key is always
    ''' Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Different overloads can reach identical core arguments. This call and the (conversationType,
    ''' skill, language, upper) overload called with upper = Integer.MaxValue both pass (Nothing,
    ''' Nothing, conversationType, skill, language, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MaxPresentedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, conversationType, skill, language,
                                 0, Integer.MaxValue)
    End Function

    Public Function MaxPresentedDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language,
                                 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' An agent-only query over the full range. It passes the same core arguments as the (agent,
    ''' lower, upper) overload called with 0 and Integer.MaxValue.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As Struct_Agent) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, ConversationType.Undefined,
                                 Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPresentedDuration(conversationType As ConversationType) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, conversationType,
                                 Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPresentedDuration(skill As Struct_Skill) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, ConversationType.Undefined,
                                 skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPresentedDuration(language As Struct_Language) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, ConversationType.Undefined,
                                 Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A single Integer argument is read as upper, with lower fixed at 0. For example,
    ''' MaxPresentedDuration(30) passes the range 0 to 30, while raising the lower bound needs the
    ''' two-Integer overload, such as MaxPresentedDuration(10, 30).
    ''' </summary>
    Public Function MaxPresentedDuration(upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, ConversationType.Undefined,
                                 Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The overloads from here that take a time stamp but no lower bound keep lower at 0. The time
    ''' stamp goes into the key and to getConversationResultData, so it narrows both the data
    ''' searched and the cache entry used.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, ConversationType.Undefined,
                                 Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, ConversationType.Undefined,
                                 Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A conversation type passed here replaces the ConversationType.Undefined default. All other
    ''' filters besides the time stamp stay Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing,
                                 0, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing,
                                 0, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, ConversationType.Undefined,
                                 Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The agent and the conversation type are combined here. Skill and language are passed as
    ''' Nothing, and lower is 0.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, conversationType,
                                 Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, ConversationType.Undefined, skill,
                                 Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This overload combines agent, skill and language but always passes
    ''' ConversationType.Undefined. To add a conversation type to all four filters, a caller has to
    ''' use the seven-parameter version, for example with lower 0.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, language,
                                 0, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, ConversationType.Undefined,
                                 Nothing, language, 0, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' No agent is given here, so the agent slot of the key is Nothing while the type and skill
    ''' narrow the result.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The overloads from here until the two-Integer forms pass Nothing for the time stamp. Their
    ''' results are therefore keyed and cached apart from calls that supply one.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, conversationType,
                                 Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPresentedDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPresentedDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are combined here with ConversationType.Undefined and an upper
    ''' bound only. For example, (agent, skill, language, 120) searches 0 to 120.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxPresentedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPresentedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxPresentedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The agent is left as Nothing here, so only the conversation type and skill narrow the
    ''' entries returned by getConversationResultData.
    ''' </summary>
    Public Function MaxPresentedDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPresentedDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxPresentedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxPresentedDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only an upper bound is given, so a call such as MaxPresentedDuration(agent, 60) passes the
    ''' range 0 to 60 for that agent.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As Struct_Agent, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, ConversationType.Undefined,
                                 Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPresentedDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, conversationType,
                                 Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPresentedDuration(skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, ConversationType.Undefined,
                                 skill, Nothing, 0, upper)
    End Function

    Public Function MaxPresentedDuration(language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, ConversationType.Undefined,
                                 Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Every overload from here takes an explicit lower bound. Both bounds go into the key and to
    ''' each histogram, so the ranges (0, 5) and (1, 5) are computed and cached separately even when
    ''' all other filters match.
    ''' </summary>
    Public Function MaxPresentedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, ConversationType.Undefined,
                                 Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' These are the time-stamped forms with both bounds. They mirror the upper-only overloads
    ''' above but forward the caller's lower instead of 0.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, ConversationType.Undefined,
                                 Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, ConversationType.Undefined,
                                 Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, conversationType,
                                 Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, ConversationType.Undefined,
                                 skill, Nothing, lower, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, ConversationType.Undefined,
                                 Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The agent and conversation type are combined with a time stamp and both bounds. Skill and
    ''' language are passed as Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, conversationType,
                                 Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, ConversationType.Undefined, skill,
                                 Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload passes every filter except the conversation type, which stays
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, language,
                                 lower, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, ConversationType.Undefined,
                                 Nothing, language, lower, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The time stamp, type, skill and language narrow the search here. Only the agent slot is left
    ''' as Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxPresentedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' These forms take both bounds but no time stamp, so Nothing fills the time stamp slot in the
    ''' key.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, conversationType,
                                 Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPresentedDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPresentedDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxPresentedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The agent, type and skill narrow the search over a caller-chosen range. The language stays
    ''' Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPresentedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxPresentedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxPresentedDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPresentedDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except the time stamp and agent are passed through here, together with both
    ''' bounds.
    ''' </summary>
    Public Function MaxPresentedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxPresentedDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The agent with an explicit range: MaxPresentedDuration(agent, 10, 60) asks each matching
    ''' histogram for its maximum between 10 and 60.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, agent, ConversationType.Undefined,
                                 Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPresentedDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, conversationType,
                                 Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A skill with an explicit range. The language, agent and time stamp all stay Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, ConversationType.Undefined,
                                 skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A language with an explicit range. It reaches the same core call as the (language, upper)
    ''' overload only when lower is 0.
    ''' </summary>
    Public Function MaxPresentedDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPresentedDuration(Nothing, Nothing, ConversationType.Undefined,
                                 Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the only MaxPresentedDuration that does any work, and every other overload ends
    ''' here. It returns the cached value for its seven inputs if there is one. Otherwise it
    ''' computes the value from the matching conversation entries, stores it, and returns it.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Dim Key As RealtimeAgentConversationStatisticsKey
        Dim Res As TimeSpan
        Dim CVResults As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))

        ' The key holds all seven inputs, including lower and upper. The same key object is passed
        ' to getConversationResultData, so the cache lookup and the data query use exactly the
        ' same filters.
        Key = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' The cache is checked first. When the key is already present, its stored value is
        ' returned unchanged and no data is queried, so this method never recomputes a value it
        ' finds.
        If MaxPresentedDurationResults.TryGetValue(Key, Res) = False Then
            CVResults = getConversationResultData(Key)
            ' This guard is needed because Enumerable.Max over an empty sequence of a non-nullable
            ' value such as TimeSpan throws InvalidOperationException. When no entries match, the
            ' result becomes TimeSpan.Zero instead of an exception.
            If CVResults.Count > 0 Then
                ' Each matching entry's ConversationHistogram reports its own maximum within
                ' lower..upper, and the largest of these is kept. For example, entries reporting
                ' 40 s, 75 s and 0 s give 75 s.
                Res = CVResults.Max(Function(Entry) Entry.Value.ConversationHistogram.MaxPresentedDuration(lower, upper))
            Else
                ' A zero result for an empty match is stored too. Later calls with the same key
                ' therefore return zero from the cache without querying again.
                Res = TimeSpan.Zero
            End If
            ' AddOrUpdate adds the value when the key is absent. If another caller stored the same
            ' key after the TryGetValue miss, the update function overwrites that value with this
            ' call's Res, so the last computation written for a key is the one kept.
            MaxPresentedDurationResults.AddOrUpdate(Key, Res, Function(key1, valueToUpdate) Res)
        End If

        ' Res holds either the value read by TryGetValue or the value just computed and stored, so
        ' a caller gets the same value that sits in the cache after this call.
        Return Res
    End Function

    ''' <summary>
    ''' The parameterless minimum leaves every filter open and asks for the full 0 to
    ''' Integer.MaxValue range, the same defaults that the maximum overloads use.
    ''' </summary>
    Public Function MinPresentedDuration() As TimeSpan
        Return MinPresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp is the only filter given. The agent, skill and language stay Nothing, and the
    ''' type stays ConversationType.Undefined, over the full range.
    ''' </summary>
    Public Function MinPresentedDuration(timeStamp As TimeStamp) As TimeSpan
        Return MinPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp and agent are given. The remaining filters and bounds get the same defaults
    ''' as in the MaxPresentedDuration overloads, so minimum and maximum queries on the same inputs
    ''' pass matching arguments.
    ''' </summary>
    Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return MinPresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

End Class
