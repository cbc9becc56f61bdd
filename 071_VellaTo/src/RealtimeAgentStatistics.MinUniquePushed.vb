' Answers minimum and average "unique pushed" queries over conversation statistics, filtered by
' any mix of time stamp, agent, conversation type, skill, language and a lower/upper range. Apart
' from the seven-argument MinUniquePushed, each method here only fills in the filters the caller
' left out and forwards to a seven-argument form of the same statistic. The seven-argument
' MinUniquePushed builds a RealtimeAgentConversationStatisticsKey and returns the value held in
' MinUniquePushedResults for that key when there is one. Otherwise it takes the smallest per-entry
' histogram minimum from getConversationResultData and stores it there before returning. The
' Average overloads accept no range and always forward 0 through Integer.MaxValue.
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Min Public Function and Overloads "

    ''' <summary>
    ''' Overloads that take only an upper bound fix lower at 0. A call with upper 10 therefore asks
    ''' each matching histogram about the range 0 to 10. This one filters by time stamp,
    ''' conversation type and language, and passes Nothing for agent and skill.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' When the caller gives no conversation type, these wrappers pass ConversationType.Undefined
    ''' rather than Nothing. Here the time stamp, skill and language filters reach the core together
    ''' with lower 0.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' No time stamp is passed from this overload on through the upper-only group, so each of them
    ''' forwards Nothing in the first position.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This overload and the one above it differ only in the type of their second argument. The
    ''' compiler picks between them from whether a Struct_Skill or a ConversationType is passed.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent and language filter. Skill is left as Nothing and conversation type as Undefined.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Combines agent, skill and language. The only argument the caller cannot set here is the
    ''' lower bound, which stays 0.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, explicit conversation type and skill. Language is forwarded as Nothing.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same as the overload above, but with language in place of skill. Skill is forwarded as
    ''' Nothing.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The fullest upper-only form. Only time stamp and lower are filled in by the wrapper, as
    ''' Nothing and 0.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Filters without an agent: both time stamp and agent go to the core as Nothing.
    ''' </summary>
    Public Function MinUniquePushed(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type and language. Agent, skill and time stamp are all Nothing.
    ''' </summary>
    Public Function MinUniquePushed(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language, with no agent or time stamp.
    ''' </summary>
    Public Function MinUniquePushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language. Conversation type falls back to Undefined.
    ''' </summary>
    Public Function MinUniquePushed(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent alone with an upper bound. All other filters are left at their omitted values.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A single conversation-type filter. For example, upper 5 yields the smallest 0-to-5 minimum
    ''' among the entries returned for that type.
    ''' </summary>
    Public Function MinUniquePushed(conversationType As ConversationType, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A single skill filter, with range 0 to upper.
    ''' </summary>
    Public Function MinUniquePushed(skill As Struct_Skill, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A single language filter, with range 0 to upper.
    ''' </summary>
    Public Function MinUniquePushed(language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' No filters at all, only a range. With lower 3 and upper 8, the result is the smallest value
    ''' any entry's histogram reports for 3 through 8, or 0 when no entry comes back.
    ''' </summary>
    Public Function MinUniquePushed(lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here on, overloads take both bounds and pass them through unchanged. Only the omitted
    ''' filters are filled in.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent, with an explicit range.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and conversation type, with an explicit range.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill. Conversation type is Undefined.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language. Agent and skill are Nothing.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type, with skill and language omitted.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and skill. Conversation type falls back to Undefined.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except conversation type, which is forwarded as Undefined.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and language, with skill forwarded as Nothing.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill, with language left as Nothing.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and language, with skill left as Nothing.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill, without an agent.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except agent.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and language, without agent or skill.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language. Conversation type is Undefined.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The following overloads take no time stamp and forward Nothing in its place, together with
    ''' both bounds as given.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and skill with an explicit range.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and language with an explicit range.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language. Conversation type is Undefined.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill, with language as Nothing.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and language, with skill as Nothing.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except time stamp.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type and skill, without agent or time stamp.
    ''' </summary>
    Public Function MinUniquePushed(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type and language, without agent or time stamp.
    ''' </summary>
    Public Function MinUniquePushed(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language, with an explicit range.
    ''' </summary>
    Public Function MinUniquePushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language, with an explicit range.
    ''' </summary>
    Public Function MinUniquePushed(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent alone, with both bounds. This differs from the upper-only agent overload by taking
    ''' lower from the caller instead of using 0.
    ''' </summary>
    Public Function MinUniquePushed(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type alone, with both bounds.
    ''' </summary>
    Public Function MinUniquePushed(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill alone, with both bounds.
    ''' </summary>
    Public Function MinUniquePushed(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language alone, with both bounds.
    ''' </summary>
    Public Function MinUniquePushed(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Core that all MinUniquePushed overloads reach. It returns the smallest histogram minimum for
    ''' the given range across the entries that getConversationResultData returns for the key,
    ''' reusing a cached value when one exists.
    ''' </summary>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Lower and upper are part of the key, so each range is cached separately. Calls with 1 to
        ' 5 and 1 to 6 hold different entries even when the filters match.
        Dim conversationKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim result As Integer
        ' On a cache hit, the data is never read. Nothing in this file removes or refreshes an
        ' entry, so every later call with an equal key returns the stored value.
        If MinUniquePushedResults.TryGetValue(conversationKey, result) Then Return result
        ' The data is fetched only on a cache miss. Each element exposes a Value carrying a
        ' ConversationHistogram.
        Dim data = getConversationResultData(conversationKey)

        ' Enumerable.Min over an empty sequence of Integer throws InvalidOperationException, so
        ' this check is what lets an empty result set produce a number instead of an exception.
        If data.Count > 0 Then
            ' Each entry reports its own minimum for the range, and the lowest wins. If three
            ' entries report 4, 2 and 7, the result is 2.
            result = data.Min(Function(x)
                                  Return x.Value.ConversationHistogram.MinUniquePushed(lower, upper)
                              End Function)
        Else
            ' With no matching entries the answer is 0, which is also what a genuine minimum of
            ' zero returns. This 0 is cached just like a computed value.
            result = 0
        End If

        ' The value is inserted for a new key. If another call stored the same key in the
        ' meantime, the update delegate ignores the existing value and writes this call's result,
        ' so the last writer wins.
        MinUniquePushedResults.AddOrUpdate(conversationKey, result, Function()
                                                                        Return result
                                                                    End Function)
        Return result

    End Function

#End Region

#Region "Average Public Function and Overloads "

    ''' <summary>
    ''' Average overloads take no range. Each forwards lower 0 and upper Integer.MaxValue, the
    ''' widest non-negative Integer range, along with Undefined and Nothing for omitted filters.
    ''' </summary>
    Public Overloads Function AverageUniquePushed() As Double
        Return AverageUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Filtered only by time stamp, over the full range.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp) As Double
        Return AverageUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and agent, with conversation type Undefined and skill and language Nothing.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent) As Double
        Return AverageUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and conversation type. Agent, skill and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return AverageUniquePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and skill.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return AverageUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and language.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return AverageUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Double
        Return AverageUniquePushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and skill. Conversation type is Undefined.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Double
        Return AverageUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and language. Only conversation type is left at Undefined.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and language, with skill as Nothing.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Double
        Return AverageUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return AverageUniquePushed(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and language.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Double
        Return AverageUniquePushed(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill, without an agent.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return AverageUniquePushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type, skill and language, without an agent.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageUniquePushed(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and language.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return AverageUniquePushed(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language. Conversation type is Undefined.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads below take no time stamp and forward Nothing in its place.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, conversationType As ConversationType) As Double
        Return AverageUniquePushed(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and skill, over the full range.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, skill As Struct_Skill) As Double
        Return AverageUniquePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and language, over the full range.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, language As Struct_Language) As Double
        Return AverageUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageUniquePushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return AverageUniquePushed(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, conversation type and language.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Double
        Return AverageUniquePushed(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except time stamp.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageUniquePushed(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type and skill, without agent or time stamp.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return AverageUniquePushed(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type and language.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(conversationType As ConversationType, language As Struct_Language) As Double
        Return AverageUniquePushed(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageUniquePushed(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language. Conversation type is Undefined.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent alone, over the full range.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent) As Double
        Return AverageUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type alone. Unlike MinUniquePushed, the parameterless AverageUniquePushed above
    ''' also exists, forwarding no filters at all.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(conversationType As ConversationType) As Double
        Return AverageUniquePushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function


#End Region

End Class
