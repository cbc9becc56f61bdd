Imports VellaTo.GeneralDefinitions
Imports ProtoBuf
Partial Public Class RealtimeAgentStatistics
#Region "Durations"
    ''' <summary>
    ''' Returns the average offer push duration for specified conversation
    ''' </summary>
    ''' <param name="language">language of the conversation</param>
    Public Function AveragePushedDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' Only the language and the range are taken from the caller. The time stamp, agent and
        ' skill are passed as Nothing and the conversation type as Undefined, and those values
        ' become part of the cache key.
        Return AveragePushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the average offer push duration for specified conversation
    ''' </summary>
    ''' <param name="timeStamp">timeStamp to be applied</param>
    ''' <param name="agent">agent of the conversation</param>
    ''' <param name="ConversationType">Conversation Type</param>
    ''' <param name="skill">skill of the conversation</param>
    ''' <param name="language">language of the conversation</param>
    Public Function AveragePushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Dim result As TimeSpan
        ' The key carries all seven arguments, including the range. A cache hit depends on keys
        ' built from the same arguments comparing equal.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim sourceData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))
        ' A cached value is returned as it is. This method only computes a result for a key it has
        ' not stored yet, so a change in the underlying entries does not show through here while
        ' the key stays in the dictionary.
        If AveragePushedDurationResults.TryGetValue(key, result) = False Then
            ' The key supplies the filters for the source entries. The range is also applied to
            ' each entry's histogram below.
            sourceData = getConversationResultData(key)
            ' Enumerable.Average throws InvalidOperationException on an empty sequence, so the
            ' count has to be checked first. Count can enumerate the query once, and Average then
            ' enumerates it again.
            If sourceData.Count > 0 Then
                ' Ticks are averaged as a Double and narrowed back to whole ticks for the
                ' TimeSpan. For example, pushes of 1 s and 2 s are 10,000,000 and 20,000,000
                ' ticks, which average to 15,000,000 ticks, or 1.5 s. Every entry in the source
                ' counts, so an entry whose PushedDuration is zero lowers the average rather than
                ' being skipped.
                result = New TimeSpan(sourceData.Average(Function(x) x.Value.ConversationHistogram.AveragePushedDuration(lower, upper).Ticks))
            Else
                ' When no entries match, the result is zero, and that zero is cached below like a
                ' real average. Later calls with the same key return zero without reading the data
                ' again.
                result = TimeSpan.Zero
            End If
            ' The update function ignores whatever value is already stored and keeps this call's
            ' result. If two threads miss the cache for the same key at the same time, both
            ' compute the average and the later write is the one that stays.
            AveragePushedDurationResults.AddOrUpdate(key, result, Function(a, b) result)
        End If

        Return result
    End Function
#End Region

#Region "Unique"
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    Public Function UniqueQuickPicked() As Integer
        ' With no arguments every filter gets its empty value: Nothing,
        ' ConversationType.Undefined, and the range 0 to Integer.MaxValue, the widest range an
        ' Integer allows with a non-negative lower bound. The overloads below follow the same
        ' pattern, filling each filter they do not take with these values.
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="timeStamp">timeStamp to be applied</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="ConversationType">conversationType of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="skill">skill of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="language">language of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="ConversationType">conversationType of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="skill">skill of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="skill">skill of the task</param>
    ''' <param name="language">language of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="language">language of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="skill">skill of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="ConversationType">conversationType of the task</param>
    ''' <param name="language">language of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, language As Struct_Language) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="ConversationType">conversationType of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType, skill As Struct_Skill) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="ConversationType">conversationType of the task</param>
    ''' <param name="skill">skill of the task</param>
    ''' <param name="language">language of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="ConversationType">conversationType of the task</param>
    ''' <param name="language">language of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType, language As Struct_Language) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases
    ''' </summary>
    ''' <param name="skill">skill of the task</param>
    ''' <param name="language">language of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the conversation</param>
    ''' <param name="ConversationType">Conversation Type</param>
    Public Function UniqueQuickPicked(agent As Struct_Agent, ConversationType As ConversationType) As Integer
        ' From here on, the overloads take no time stamp and pass Nothing in its place.
        Return UniqueQuickPicked(Nothing, agent, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the conversation</param>
    ''' <param name="skill">skill of the conversation</param>

    Public Function UniqueQuickPicked(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the conversation</param>
    ''' <param name="language">language of the conversation</param>
    Public Function UniqueQuickPicked(agent As Struct_Agent, language As Struct_Language) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the conversation</param>
    ''' <param name="skill">skill of the conversation</param>
    ''' <param name="language">language of the conversation</param>
    Public Function UniqueQuickPicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the conversation</param>
    ''' <param name="ConversationType">Conversation Type</param>

    ''' <param name="skill">skill of the conversation</param>
    Public Function UniqueQuickPicked(agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the conversation</param>
    ''' <param name="ConversationType">Conversation Type</param>
    Public Function UniqueQuickPicked(agent As Struct_Agent, ConversationType As ConversationType, language As Struct_Language) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the conversation</param>
    ''' <param name="ConversationType">Conversation Type</param>
    ''' <param name="skill">skill of the conversation</param>
    ''' <param name="language">language of the conversation</param>
    Public Function UniqueQuickPicked(agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="ConversationType">Conversation Type</param>
    ''' <param name="skill">skill of the conversation</param>
    Public Function UniqueQuickPicked(ConversationType As ConversationType, skill As Struct_Skill) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="ConversationType">Conversation Type</param>
    ''' <param name="language">language of the conversation</param>
    Public Function UniqueQuickPicked(ConversationType As ConversationType, language As Struct_Language) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="ConversationType">Conversation Type</param>
    ''' <param name="skill">skill of the conversation</param>
    ''' <param name="language">language of the conversation</param>
    Public Function UniqueQuickPicked(ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="skill">skill of the conversation</param>
    ''' <param name="language">language of the conversation</param>
    Public Function UniqueQuickPicked(skill As Struct_Skill, language As Struct_Language) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    '///////////////////////Upper
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the conversation</param>
    Public Function UniqueQuickPicked(agent As Struct_Agent) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="ConversationType">Conversation Type</param>
    Public Function UniqueQuickPicked(ConversationType As ConversationType) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="skill">skill of the conversation</param>
    Public Function UniqueQuickPicked(skill As Struct_Skill) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="language">language of the conversation</param>
    Public Function UniqueQuickPicked(language As Struct_Language) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Overloads that take only upper fix lower at 0. A caller that needs a different lower bound
    ''' has to use the lower-upper overloads further down.
    ''' </summary>
    Public Function UniqueQuickPicked(upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' An Integer second argument picks this overload rather than the ConversationType one, so the
    ''' value is taken as upper.
    ''' </summary>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType, skill, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType, Nothing, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType, skill, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType, skill, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType, Nothing, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(agent As Struct_Agent, ConversationType As ConversationType, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType, skill, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(agent As Struct_Agent, ConversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType, Nothing, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType, skill, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(ConversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType, skill, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(ConversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType, Nothing, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType, skill, language, 0, upper)
    End Function
    Public Function UniqueQuickPicked(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Same as the agent-only overload, except that upper is passed through instead of
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function UniqueQuickPicked(agent As Struct_Agent, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' A ConversationType argument binds here. Two Integer arguments go to UniqueQuickPicked(lower,
    ''' upper) instead.
    ''' </summary>
    Public Function UniqueQuickPicked(ConversationType As ConversationType, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(skill As Struct_Skill, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function UniqueQuickPicked(language As Struct_Language, upper As Integer) As Integer
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    '/////////////////Lower-upper
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="lower">lower bound of the task</param>
    ''' <param name="upper">upper bound of the task</param>
    Public Function UniqueQuickPicked(lower As Integer, upper As Integer) As Integer
        ' A call with two Integer arguments resolves to this overload rather than to the one
        ' taking a ConversationType and upper, so the first value is read as lower. A conversation
        ' type has to be passed as a ConversationType to reach that other overload.
        Return UniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        ' From here on, lower and upper are both passed through unchanged, with no check here that
        ' lower is at most upper.
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="lower">lower bound of the task</param>
    ''' <param name="upper">upper bound of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="ConversationType">conversationType</param>
    ''' <param name="lower">lower bound of the task</param>
    ''' <param name="upper">upper bound of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="skill">skill of the task</param>
    ''' <param name="lower">lower bound of the task</param>
    ''' <param name="upper">upper bound of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="language">language of the task</param>
    ''' <param name="lower">lower bound of the task</param>
    ''' <param name="upper">upper bound of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="ConversationType">conversationType</param>
    ''' <param name="lower">lower bound of the task</param>
    ''' <param name="upper">upper bound of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="skill">skill of the task</param>
    ''' <param name="lower">lower bound of the task</param>
    ''' <param name="upper">upper bound of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="skill">skill of the task</param>
    ''' <param name="language">language of the task</param>
    ''' <param name="lower">lower bound of the task</param>
    ''' <param name="upper">upper bound of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="language">language of the task</param>
    ''' <param name="lower">lower bound of the task</param>
    ''' <param name="upper">upper bound of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="ConversationType">conversationType</param>
    ''' <param name="skill">skill of the task</param>
    ''' <param name="lower">lower bound of the task</param>
    ''' <param name="upper">upper bound of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Returns the number of unique quick-picked phrases 
    ''' </summary>
    ''' <param name="agent">agent of the task</param>
    ''' <param name="ConversationType">conversationType</param>
    ''' <param name="language">language of the task</param>
    ''' <param name="lower">lower bound of the task</param>
    ''' <param name="upper">upper bound of the task</param>
    Public Function UniqueQuickPicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueQuickPicked(timeStamp, agent, ConversationType, Nothing, language, lower, upper)
    End Function
#End Region
End Class
