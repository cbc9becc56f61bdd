' Answers minimum and average connected-duration queries over realtime conversation statistics.
' Each query can be narrowed by any mix of time stamp, agent, conversation type, skill, language
' and an integer lower/upper range. Every shorter overload fills the filters it does not take with
' Nothing, ConversationType.Undefined or default bounds, then forwards to a seven-argument form of
' the same statistic. The seven-argument MinConnectedDuration builds a
' RealtimeAgentConversationStatisticsKey and returns a cached TimeSpan from
' MinConnectedDurationResults when one exists. Otherwise it gathers matching entries through
' getConversationResultData, takes the smallest histogram minimum and stores it in that shared
' cache. The AverageConnectedDuration overloads always pass 0 as the lower bound, and all but the
' one taking upper pass Integer.MaxValue as the upper bound.
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

#Region "Members"


#End Region

#Region "MinConnectedDuration"

    ''' <summary>
    ''' Filters on agent, conversation type and language; time stamp and skill are passed as Nothing
    ''' and lower is fixed at 0, so the caller sets only the upper bound.
    ''' </summary>
    Public Function MinConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            conversationType As ConversationType,
            language As GeneralDefinitions.Struct_Language,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Same as the previous overload plus a skill filter, leaving only the time stamp as Nothing
    ''' and lower fixed at 0.
    ''' </summary>
    Public Function MinConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            conversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, agent, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Filters on conversation type and skill only; time stamp, agent and language are Nothing and
    ''' the range runs from 0 to upper.
    ''' </summary>
    Public Function MinConnectedDuration(
            conversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Filters on conversation type and language only, with the range running from 0 to upper.
    ''' </summary>
    Public Function MinConnectedDuration(
            conversationType As ConversationType,
            language As GeneralDefinitions.Struct_Language,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Filters on conversation type, skill and language with a 0-to-upper range; time stamp and
    ''' agent are Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            conversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Skill and language without a conversation type, so ConversationType.Undefined is passed in
    ''' its place; the range runs from 0 to upper.
    ''' </summary>
    Public Function MinConnectedDuration(
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Agent-only query bounded by upper; the overload taking agent, lower and upper further down
    ''' lets the caller move the lower bound off 0.
    ''' </summary>
    Public Function MinConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function


    ''' <summary>
    ''' Conversation type only, range 0 to upper.
    ''' </summary>
    Public Function MinConnectedDuration(
            conversationType As ConversationType,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Skill only, with ConversationType.Undefined passed for the type and lower fixed at 0.
    ''' </summary>
    Public Function MinConnectedDuration(
            skill As GeneralDefinitions.Struct_Skill,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Language only, every other filter unset and lower fixed at 0.
    ''' </summary>
    Public Function MinConnectedDuration(
            language As GeneralDefinitions.Struct_Language,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' The only Min overload with no filter at all; for example (5, 60) forwards as (Nothing,
    ''' Nothing, ConversationType.Undefined, Nothing, Nothing, 5, 60).
    ''' </summary>
    Public Function MinConnectedDuration(
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' From here on every overload takes both lower and upper explicitly; this one adds just a time
    ''' stamp.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp and agent; type is passed as Undefined, skill and language as Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp and conversation type; agent, skill and language are Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            conversationType As ConversationType,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp and skill, with ConversationType.Undefined passed because no type is given.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            skill As GeneralDefinitions.Struct_Skill,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp and language; agent and skill are Nothing, type Undefined.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type; skill and language are Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            conversationType As ConversationType,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, agent and skill; type Undefined, language Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            skill As GeneralDefinitions.Struct_Skill,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and language; only the conversation type is left, passed as
    ''' Undefined.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, agent and language; skill Nothing, type Undefined.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill; language is Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            conversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and language; skill is Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            conversationType As ConversationType,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill; agent and language are Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            conversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Every filter except the agent, which is passed as Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            conversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, conversation type and language; agent and skill are Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            conversationType As ConversationType,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, skill and language; agent is Nothing and type Undefined.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Without a time stamp from here down: agent and conversation type with an explicit range.
    ''' </summary>
    Public Function MinConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            conversationType As ConversationType,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Agent and skill with an explicit range; type Undefined.
    ''' </summary>
    Public Function MinConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            skill As GeneralDefinitions.Struct_Skill,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Agent and language with an explicit range; type Undefined.
    ''' </summary>
    Public Function MinConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Agent, skill and language with an explicit range; type Undefined.
    ''' </summary>
    Public Function MinConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Agent, conversation type and skill; language Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            conversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Agent, conversation type and language; skill Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            conversationType As ConversationType,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Every filter except the time stamp, which is Nothing.
    ''' </summary>
    Public Function MinConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            conversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, agent, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Conversation type and skill with an explicit range.
    ''' </summary>
    Public Function MinConnectedDuration(
            conversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Conversation type and language with an explicit range.
    ''' </summary>
    Public Function MinConnectedDuration(
            conversationType As ConversationType,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Conversation type, skill and language with an explicit range.
    ''' </summary>
    Public Function MinConnectedDuration(
            conversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Skill and language with an explicit range; type Undefined.
    ''' </summary>
    Public Function MinConnectedDuration(
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Agent with both bounds; unlike the agent-and-upper overload above, lower is taken from the
    ''' caller instead of being forced to 0.
    ''' </summary>
    Public Function MinConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Conversation type with both bounds, the explicit-lower counterpart of the type-and-upper
    ''' overload.
    ''' </summary>
    Public Function MinConnectedDuration(
            conversationType As ConversationType,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Skill with both bounds; type Undefined.
    ''' </summary>
    Public Function MinConnectedDuration(
            skill As GeneralDefinitions.Struct_Skill,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Language with both bounds; type Undefined.
    ''' </summary>
    Public Function MinConnectedDuration(
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        Return MinConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Core query that every Min overload reaches. lower and upper are used twice: once as part of
    ''' the cache key, and once as arguments to each histogram's own MinConnectedDuration.
    ''' </summary>
    Public Function MinConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            ConversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language,
            lower As Integer,
            upper As Integer) As TimeSpan

        ' The key is built from all seven values, range included, and serves both as the cache
        ' lookup key and as the argument to getConversationResultData.
        Dim conversationKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        Dim result As TimeSpan

        ' On a cache hit the stored TimeSpan is returned directly and getConversationResultData is
        ' not called.
        If MinConnectedDurationResults.TryGetValue(conversationKey, result) = False Then
            Dim dataEntries = getConversationResultData(conversationKey)
            ' Enumerable.Min throws InvalidOperationException on an empty sequence of TimeSpan, so
            ' the empty case must be handled before calling it.
            If dataEntries.Count > 0 Then
                ' Each entry's histogram yields its own minimum for lower and upper, and the
                ' result is the smallest of these; for example, entry minima of 00:00:42, 00:01:10
                ' and 00:00:15 give 00:00:15.
                result = dataEntries.Min(Function(rtstatEntry)
                                             Return rtstatEntry.Value.ConversationHistogram.MinConnectedDuration(lower, upper)
                                         End Function)
            Else
                ' With no matching entries the result is TimeSpan.Zero, and this zero is cached
                ' exactly like a real minimum, so later calls with the same key return it without
                ' recomputing.
                result = TimeSpan.Zero
            End If
            ' Lookup and store are separate steps, so two callers that miss at once may both
            ' compute a value. The update delegate returns this call's result, so whichever call
            ' stores last leaves its value in the cache.
            MinConnectedDurationResults.AddOrUpdate(conversationKey, result, Function(key, value)
                                                                                 Return result
                                                                             End Function)
        End If

        ' Returns either the cached value or the one just computed and stored.
        Return result

    End Function


#End Region


#Region "AverageConnectedDuration"

    ''' <summary>
    ''' No filters and the widest range: lower 0, upper Integer.MaxValue.
    ''' </summary>
    Public Function AverageConnectedDuration() As TimeSpan
        Return AverageConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp) As TimeSpan
        ' Time stamp only, full 0 to Integer.MaxValue range.
        Return AverageConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        ' Time stamp and agent; type Undefined, skill and language Nothing.
        Return AverageConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            ConversationType As ConversationType) As TimeSpan
        ' Here the parameter named ConversationType is the caller's value, forwarded as the type
        ' filter.
        Return AverageConnectedDuration(timeStamp, Nothing, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        ' Time stamp and skill; type Undefined.
        Return AverageConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        ' Time stamp and language; type Undefined.
        Return AverageConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            ConversationType As ConversationType) As TimeSpan
        ' Time stamp, agent and conversation type; skill and language Nothing.
        Return AverageConnectedDuration(timeStamp, agent, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        ' Time stamp, agent and skill; type Undefined.
        Return AverageConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        ' Time stamp, agent, skill and language; only the type is left as Undefined.
        Return AverageConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        ' Time stamp, agent and language; skill Nothing.
        Return AverageConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            conversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        ' Time stamp, agent, type and skill; language Nothing.
        Return AverageConnectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            agent As GeneralDefinitions.Struct_Agent,
            conversationType As ConversationType,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        ' Time stamp, agent, type and language; skill Nothing.
        Return AverageConnectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            ConversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        ' Time stamp, type and skill; agent and language Nothing.
        Return AverageConnectedDuration(timeStamp, Nothing, ConversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            ConversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        ' Every filter except the agent.
        Return AverageConnectedDuration(timeStamp, Nothing, ConversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            ConversationType As ConversationType,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        ' Time stamp, type and language.
        Return AverageConnectedDuration(timeStamp, Nothing, ConversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            timeStamp As TimeStamp,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        ' Time stamp, skill and language; type Undefined.
        Return AverageConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            ConversationType As ConversationType) As TimeSpan
        ' Without a time stamp from here down: agent and type.
        Return AverageConnectedDuration(Nothing, agent, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        ' Agent and skill; type Undefined.
        Return AverageConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        ' Agent and language; type Undefined.
        Return AverageConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        ' Agent, skill and language; type Undefined.
        Return AverageConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            ConversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        ' Agent, type and skill; language Nothing.
        Return AverageConnectedDuration(Nothing, agent, ConversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            ConversationType As ConversationType,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        ' Agent, type and language; skill Nothing.
        Return AverageConnectedDuration(Nothing, agent, ConversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp.
    ''' </summary>
    Public Function AverageConnectedDuration(
            agent As GeneralDefinitions.Struct_Agent,
            ConversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageConnectedDuration(Nothing, agent, ConversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill only.
    ''' </summary>
    Public Function AverageConnectedDuration(
            ConversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return AverageConnectedDuration(Nothing, Nothing, ConversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and language only.
    ''' </summary>
    Public Function AverageConnectedDuration(
            ConversationType As ConversationType,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageConnectedDuration(Nothing, Nothing, ConversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language.
    ''' </summary>
    Public Function AverageConnectedDuration(
            ConversationType As ConversationType,
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageConnectedDuration(Nothing, Nothing, ConversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language; type Undefined.
    ''' </summary>
    Public Function AverageConnectedDuration(
            skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent only, full range.
    ''' </summary>
    Public Function AverageConnectedDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return AverageConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type only, full range.
    ''' </summary>
    Public Function AverageConnectedDuration(ConversationType As ConversationType) As TimeSpan
        Return AverageConnectedDuration(Nothing, Nothing, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill only, full range.
    ''' </summary>
    Public Function AverageConnectedDuration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return AverageConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language only, full range.
    ''' </summary>
    Public Function AverageConnectedDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The only Average overload that lets the caller set a bound; lower stays 0, so
    ''' AverageConnectedDuration(120) forwards as (Nothing, Nothing, ConversationType.Undefined,
    ''' Nothing, Nothing, 0, 120).
    ''' </summary>
    Public Function AverageConnectedDuration(upper As Integer) As TimeSpan
        Return AverageConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

#End Region

End Class
