' Computes an average "unique presented" figure over conversation result data, optionally narrowed
' by time stamp, agent, conversation type, skill, language and a lower/upper range, and also
' provides a few entry points for a Rejected count. Each public AverageUniquePresented overload
' fills the filters it does not take with fixed defaults and forwards to the seven-parameter
' overload, which builds a RealtimeAgentConversationStatisticsKey from all seven values. That key
' is first looked up in AverageUniquePresentedResults, which is shared across calls. On a miss,
' getConversationResultData supplies the matching entries, each entry's ConversationHistogram is
' asked for its value over the range, and the mean is stored back under the same key. The Rejected
' overloads likewise forward to a seven-argument Rejected with the same defaults.
Imports MailKit
Imports System.Collections.Concurrent
Imports System.Data.Linq
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics
#Region "Variables"

#End Region

#Region "Properties"

#Region "AverageUniquePresented"

    ''' <summary>
    ''' Overloads without a timeStamp or range pass Nothing as the timeStamp and the widest Integer
    ''' span, 0 to Integer.MaxValue. Because the bounds are part of the cache key, this call builds
    ''' the same key as the (agent, conversationType, skill, lower, upper) overload called with 0
    ''' and Integer.MaxValue, so both share one cached result.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageUniquePresented(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Filters missing from the signature are passed as Nothing. The agent slot is Nothing here, so
    ''' the key differs from any agent-specific call with the same conversation type and skill.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageUniquePresented(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Where no conversation type is taken, ConversationType.Undefined is passed in its place and
    ''' stored in the key. How Undefined narrows or widens the data is left to the key and
    ''' getConversationResultData.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' An agent-only query: every other filter gets its default. For example,
    ''' AverageUniquePresented(agent) and AverageUniquePresented(agent, Integer.MaxValue) produce
    ''' identical keys.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent) As Double
        Return AverageUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(conversationType As ConversationType) As Double
        Return AverageUniquePresented(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A single Integer argument binds to this overload and is taken as the upper bound, with lower
    ''' fixed at 0. A caller wanting only a lower bound must use the (lower, upper) overload, e.g.
    ''' AverageUniquePresented(5, Integer.MaxValue).
    ''' </summary>
    Public Overloads Function AverageUniquePresented(upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' From here to the next group, overloads take a trailing upper bound and keep lower at 0. The
    ''' timeStamp is passed through unchanged into the key, so calls with different time stamps are
    ''' cached apart.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Argument order in the forwarded call is fixed: timeStamp, agent, conversationType, skill,
    ''' language, lower, upper. Nothing and ConversationType.Undefined fill the slots this signature
    ''' lacks.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The overloads without a timeStamp but with an upper bound pass Nothing as the timeStamp and
    ''' 0 as lower. This mirrors the timeStamp group above slot for slot.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(conversationType As ConversationType, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageUniquePresented(language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Two Integer arguments bind here as lower then upper. They are forwarded as given with no
    ''' ordering check, so what a reversed pair such as (10, 2) yields is decided by
    ''' ConversationHistogram.AverageUniquePresented.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads from here on take both bounds explicitly. Each combination of filters has one
    ''' with a timeStamp and, further down, one without.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The timeStamp slot is Nothing for this and the following overloads. Otherwise they match the
    ''' timeStamp versions above in the filters they forward.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single-filter overloads with an explicit range. For example, AverageUniquePresented(agent,
    ''' 0, 10) and AverageUniquePresented(agent, 10) build the same key and so share one cache
    ''' entry.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniquePresented(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every public overload ends here. The result depends only on the key built from these seven
    ''' arguments and on what getConversationResultData returns for it at the moment of a cache
    ''' miss.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        ' Serves as the output of TryGetValue. It holds the cached result on a hit, or the freshly
        ' computed one on a miss, and is the value returned in both cases.
        Dim value As Double

        ' All seven inputs go into the key, lower and upper included. Any change to one of them,
        ' such as upper 10 versus 11, gives a separate cache entry and a separate computation.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' On a hit the stored number is returned without querying the data again. A stored value,
        ' including a 0 from an empty query, keeps being served until the entry is replaced or
        ' removed elsewhere.
        If AverageUniquePresentedResults.TryGetValue(key, value) = False Then
            ' The data is fetched by the same key, so the selection it applies is driven by the
            ' filters recorded in the key rather than by the raw arguments.
            Dim data = getConversationResultData(key)

            ' The guard matters because Enumerable.Average throws InvalidOperationException on an
            ' empty sequence of Doubles, so an empty result must be handled before averaging.
            If data.Count > 0 Then
                ' Takes an unweighted mean of the per-entry histogram averages over the lower to
                ' upper range, with each entry counting once. For example, entries yielding 2.0,
                ' 3.0 and 7.0 give (2 + 3 + 7) / 3 = 4.0, however many conversations lie behind
                ' each one.
                value = data.Average(Function(d) d.Value.ConversationHistogram.AverageUniquePresented(lower, upper))
            Else
                ' With no matching entries the result is 0. This cannot be told apart from a
                ' genuine average of 0, and it is cached like any other value.
                value = 0
            End If

            ' The update function returns this call's value. If another call stored an entry for
            ' the same key between the lookup and this line, that entry is overwritten, and two
            ' simultaneous misses for one key each compute the average.
            AverageUniquePresentedResults.AddOrUpdate(key, value, Function(k, v) value)
        End If

        ' The returned value is the cached figure on a hit, the computed average on a miss with
        ' data, or 0 on a miss without data.
        Return value
    End Function


#End Region

#Region "Rejected"

    ''' <summary>
    ''' Uses the same defaults as the AverageUniquePresented overloads: Nothing for timeStamp,
    ''' agent, skill and language, ConversationType.Undefined, and the range 0 to Integer.MaxValue.
    ''' </summary>
    Public Function Rejected() As Integer
        Return Rejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the timeStamp is taken from the caller; all other filters and the full range are fixed
    ''' defaults in the forwarded call.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp) As Integer
        Return Rejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Narrows by timeStamp and agent while leaving the conversation type as Undefined and skill
    ''' and language as Nothing.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As Integer
        Return Rejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Narrows by timeStamp and conversation type; the agent, skill and language slots are Nothing
    ''' and the range stays 0 to Integer.MaxValue.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return Rejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

#End Region

#End Region


End Class
