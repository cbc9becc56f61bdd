' Computes two statistics over realtime conversation data, each narrowed by an optional time
' stamp, agent, conversation type, skill, language and a lower/upper integer range. Every
' MinUniqueConnected overload forwards to the seven-parameter MinUniqueConnected, which builds a
' composite key and answers from the MinUniqueConnectedResults cache when that key is already
' there. On a miss it takes the smallest histogram minimum across the entries returned by
' getConversationResultData, then stores the result. Every AverageUniqueConnected overload here
' only fills in defaults and forwards to the seven-parameter AverageUniqueConnected. The defaults
' are ConversationType.Undefined for an unnamed type, Nothing for other unnamed dimensions, and
' the range 0 to Integer.MaxValue unless bounds are given.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.RealtimeAgentConversationStatisticsEntry
Imports System.Collections.Concurrent
Imports System.Linq
Imports wellevex.EMail
Imports VellaTo.Common

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Minimum for a given agent, skill and language with no conversation type filter. Like every
    ''' MinUniqueConnected shortcut, it passes Nothing as the time stamp, so only the
    ''' seven-parameter version can narrow by time.
    ''' </summary>
    Public Function MinUniqueConnected(
                                agent As Struct_Agent,
                                skill As Struct_Skill,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer

        ' With agent A, skill S, language L and range 1 to 10, the forwarded call is (Nothing, A,
        ' Undefined, S, L, 1, 10), and that is also what goes into the cache key.
        Return MinUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function
    ''' <summary>
    ''' Agent, type and skill are given, and language is passed as Nothing. Lower and upper are
    ''' required by every MinUniqueConnected overload, whereas many AverageUniqueConnected overloads
    ''' supply 0 and Integer.MaxValue themselves.
    ''' </summary>
    Public Function MinUniqueConnected(
                                agent As Struct_Agent,
                                conversationType As ConversationType,
                                skill As Struct_Skill,
                                lower As Integer,
                                upper As Integer) As Integer

        Return MinUniqueConnected(Nothing, agent, conversationType, skill, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' Same as the previous overload, except language is kept and skill is forwarded as Nothing.
    ''' The forwarded argument order stays time stamp, agent, type, skill, language, lower, upper.
    ''' </summary>
    Public Function MinUniqueConnected(
                                agent As Struct_Agent,
                                conversationType As ConversationType,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer

        Return MinUniqueConnected(Nothing, agent, conversationType, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' Fullest shortcut: everything except the time stamp is forwarded unchanged.
    ''' </summary>
    Public Function MinUniqueConnected(
                                agent As Struct_Agent,
                                conversationType As ConversationType,
                                skill As Struct_Skill,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer

        Return MinUniqueConnected(Nothing, agent, conversationType, skill, language, lower, upper)

    End Function
    ''' <summary>
    ''' No agent here: conversation type and skill are kept, and agent and language go out as
    ''' Nothing, so the minimum spans all agents.
    ''' </summary>
    Public Function MinUniqueConnected(
                                conversationType As ConversationType,
                                skill As Struct_Skill,
                                lower As Integer,
                                upper As Integer) As Integer

        Return MinUniqueConnected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' Type and language only; agent and skill are forwarded as Nothing.
    ''' </summary>
    Public Function MinUniqueConnected(
                                conversationType As ConversationType,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer

        Return MinUniqueConnected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' Type, skill and language together, still across all agents because agent is Nothing.
    ''' </summary>
    Public Function MinUniqueConnected(
                                conversationType As ConversationType,
                                skill As Struct_Skill,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer

        Return MinUniqueConnected(Nothing, Nothing, conversationType, skill, language, lower, upper)

    End Function
    ''' <summary>
    ''' No type is given, so ConversationType.Undefined is forwarded together with Nothing for agent
    ''' and time stamp.
    ''' </summary>
    Public Function MinUniqueConnected(
                                skill As Struct_Skill,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer

        Return MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function
    ''' <summary>
    ''' Only the agent and the range reach the key. Type is Undefined, and skill and language are
    ''' Nothing.
    ''' </summary>
    Public Function MinUniqueConnected(
                                agent As Struct_Agent,
                                lower As Integer,
                                upper As Integer) As Integer

        Return MinUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' Only the conversation type narrows the data; agent, skill and language are Nothing.
    ''' </summary>
    Public Function MinUniqueConnected(
                                conversationType As ConversationType,
                                lower As Integer,
                                upper As Integer) As Integer

        Return MinUniqueConnected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' Only the skill narrows the data; every other dimension takes its default.
    ''' </summary>
    Public Function MinUniqueConnected(
                                skill As Struct_Skill,
                                lower As Integer,
                                upper As Integer) As Integer

        Return MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' Only the language narrows the data; the forwarded call is (Nothing, Nothing, Undefined,
    ''' Nothing, language, lower, upper).
    ''' </summary>
    Public Function MinUniqueConnected(
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer

        Return MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' Core that every MinUniqueConnected shortcut reaches. Each combination of the seven arguments
    ''' is computed once and kept in MinUniqueConnectedResults. Repeating a query with the same
    ''' filters and range is then answered from memory instead of rescanning the conversation data.
    ''' </summary>
    Public Function MinUniqueConnected(
                                timeStamp As TimeStamp,
                                agent As Struct_Agent,
                                conversationType As ConversationType,
                                skill As Struct_Skill,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer

        ' The key carries all seven arguments, including lower and upper, so the same filters with
        ' a different range are stored separately. For example, ranges 0 to 5 and 0 to 6 for one
        ' skill give two entries. Whether two keys count as equal depends on how
        ' RealtimeAgentConversationStatisticsKey compares.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, conversationType, skill, language, lower, upper)

        ' Receives the cached number when TryGetValue finds the key; otherwise it is assigned in
        ' the branch below.
        Dim result As Integer
        ' On a hit, the stored number is returned without calling getConversationResultData again.
        ' The value therefore stays as first computed for as long as the entry remains in the
        ' cache, even if the underlying data changes.
        If Not MinUniqueConnectedResults.TryGetValue(key, result) Then
            ' The same key object both selects the data and later indexes the cache, so the
            ' filters used for the lookup and for the computation always match.
            Dim resultData = getConversationResultData(key)

            ' Min on an empty sequence throws InvalidOperationException, so the no-data case is
            ' branched off before Min is reached.
            If resultData.Count > 0 Then
                ' Each entry's histogram reports its own minimum within lower and upper, and the
                ' smallest of these becomes the result. For example, three entries whose
                ' histograms report 4, 2 and 7 give 2. The lambda reads x.Value, so the returned
                ' items are key/value pairs.
                result = resultData.Min(Function(x) x.Value.ConversationHistogram.MinUniqueConnected(lower, upper))
            Else
                ' No matching data yields 0, which the caller cannot tell apart from a real
                ' minimum of 0.
                result = 0
            End If
            ' The update function ignores the existing value and returns this call's result. If
            ' another caller stored the same key meanwhile, its entry is overwritten with the
            ' number computed here.
            MinUniqueConnectedResults.AddOrUpdate(key, result, Function(k, v) result)
        End If
        ' Returns either the cached number or the freshly computed one.
        Return result
    End Function

    ''' <summary>
    ''' Average across all data: no time stamp, agent, skill or language, type Undefined, and the
    ''' widest range from 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageUniqueConnected() As Double

        Return AverageUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp narrows the data; the range again defaults to 0 through
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and agent; type is Undefined, and skill and language are Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent) As Double

        Return AverageUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and conversation type; agent, skill and language are forwarded as Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        conversationType As ConversationType) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and skill, with ConversationType.Undefined in the third position.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        skill As Struct_Skill) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and language; every other filter is at its default.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp overloads from here combine two or three filters. Each forwards Nothing for
    ''' any dimension it lacks, or Undefined for the type, always in the order time stamp, agent,
    ''' type, skill, language, lower, upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        conversationType As ConversationType) As Double

        Return AverageUniqueConnected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and skill; type is Undefined and language is Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        skill As Struct_Skill) As Double

        Return AverageUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and language without a type filter, so ConversationType.Undefined
    ''' fills the third position.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        skill As Struct_Skill,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and language; skill is Nothing and type is Undefined.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, type and skill; only language is left as Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        conversationType As ConversationType,
                                        skill As Struct_Skill) As Double

        Return AverageUniqueConnected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, type and language; only skill is left as Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        conversationType As ConversationType,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill across all agents, since agent is Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        conversationType As ConversationType,
                                        skill As Struct_Skill) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language across all agents.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        conversationType As ConversationType,
                                        skill As Struct_Skill,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and language; agent and skill are Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        conversationType As ConversationType,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language; agent is Nothing and type is Undefined.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        skill As Struct_Skill,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads from here omit the time stamp, forwarding Nothing in its place while keeping
    ''' the default range.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        conversationType As ConversationType) As Double

        Return AverageUniqueConnected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and skill; type is Undefined and language is Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        skill As Struct_Skill) As Double

        Return AverageUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and language; type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language with no type filter.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        skill As Struct_Skill,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, type and skill; language is Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        conversationType As ConversationType,
                                        skill As Struct_Skill) As Double

        Return AverageUniqueConnected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, type and language; skill is Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        conversationType As ConversationType,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Fullest overload with neither a time stamp nor a range: agent, type, skill and language are
    ''' all forwarded.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        conversationType As ConversationType,
                                        skill As Struct_Skill,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill across all agents and times.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        conversationType As ConversationType,
                                        skill As Struct_Skill) As Double

        Return AverageUniqueConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and language across all agents and times.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        conversationType As ConversationType,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language; only agent and time stamp are Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        conversationType As ConversationType,
                                        skill As Struct_Skill,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language with type Undefined and no agent.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        skill As Struct_Skill,
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent alone, for example (Nothing, agent, Undefined, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent) As Double

        Return AverageUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type alone.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        conversationType As ConversationType) As Double

        Return AverageUniqueConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill alone.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        skill As Struct_Skill) As Double

        Return AverageUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language alone.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        language As Struct_Language) As Double

        Return AverageUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the upper bound is given and lower is fixed at 0, so AverageUniqueConnected(50)
    ''' forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 50).
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The overloads from here repeat the filter combinations above with a caller-chosen upper
    ''' bound as the last argument, still with lower pinned to 0.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent, with the range running from 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and type, with the range running from 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        conversationType As ConversationType,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill, with the range running from 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        skill As Struct_Skill,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language, with the range running from 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and type; skill and language are Nothing, and the range is 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        conversationType As ConversationType,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and skill; type is Undefined and the range is 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        skill As Struct_Skill,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and language with no type; for example, upper 20 gives the range 0
    ''' to 20.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        skill As Struct_Skill,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and language; skill is Nothing and the range is 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, type and skill; language is Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        conversationType As ConversationType,
                                        skill As Struct_Skill,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, type and language; skill is Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        agent As Struct_Agent,
                                        conversationType As ConversationType,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill across all agents.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        conversationType As ConversationType,
                                        skill As Struct_Skill,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language across all agents.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        conversationType As ConversationType,
                                        skill As Struct_Skill,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and language; agent and skill are Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        conversationType As ConversationType,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language with type Undefined.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        skill As Struct_Skill,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The upper-bound variants without a time stamp start here; the forwarded time stamp is
    ''' Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        conversationType As ConversationType,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent and skill, with the range running from 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        skill As Struct_Skill,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent and language, with the range running from 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with type Undefined.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        skill As Struct_Skill,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, type and skill; language is Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        conversationType As ConversationType,
                                        skill As Struct_Skill,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, type and language; skill is Nothing.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        conversationType As ConversationType,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Fullest upper-bound overload without a time stamp: agent, type, skill, language and upper
    ''' are forwarded, and lower is 0.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        conversationType As ConversationType,
                                        skill As Struct_Skill,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with a caller-chosen upper bound.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        conversationType As ConversationType,
                                        skill As Struct_Skill,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and language with a caller-chosen upper bound.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        conversationType As ConversationType,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language with a caller-chosen upper bound.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        conversationType As ConversationType,
                                        skill As Struct_Skill,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language, with type Undefined and the range 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        skill As Struct_Skill,
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent only, with the range 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        agent As Struct_Agent,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type only, with the range 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        conversationType As ConversationType,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill only, with the range 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        skill As Struct_Skill,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language only, with the range 0 to upper.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        language As Struct_Language,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Among the AverageUniqueConnected overloads here, only this one and the next let the caller
    ''' set lower. AverageUniqueConnected(3, 8) forwards (Nothing, Nothing, Undefined, Nothing,
    ''' Nothing, 3, 8), with no other filter.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        lower As Integer,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus an explicit lower and upper, with agent, type, skill and language left at
    ''' their defaults.
    ''' </summary>
    Public Function AverageUniqueConnected(
                                        timeStamp As TimeStamp,
                                        lower As Integer,
                                        upper As Integer) As Double

        Return AverageUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

End Class
