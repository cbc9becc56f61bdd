' Computes and caches the average connected figure of the realtime agent conversation statistics,
' filtered by any mix of time stamp, agent, conversation type, skill, language and histogram bin
' range, and adds shorthand overloads for connected duration. Every AverageConnected overload
' fills in the filters it does not take and forwards to the seven-argument AverageConnected, which
' is the only one that computes anything. Missing objects become Nothing, a missing type becomes
' ConversationType.Undefined, and a missing lower bound becomes 0. That method builds a
' RealtimeAgentConversationStatisticsKey from all seven values and answers from
' AverageConnectedResults when the key is present. Otherwise it asks getConversationResultData for
' the matching entries, averages their histograms over lower..upper, and stores the result under
' the key. The ConnectedDuration overloads use the same defaulting pattern but always pass the
' range 0 to Integer.MaxValue to the seven-argument ConnectedDuration.
Imports System.Collections.Concurrent
Imports DevExpress.Utils
Imports wellevex.DataFlow
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf


Partial Public Class RealtimeAgentStatistics



    ''' <summary>
    ''' Overloads that take upper but no lower pass 0 as the lower bound, so the average covers bins
    ''' 0 through upper. An omitted agent, skill or language goes as Nothing and an omitted
    ''' conversation type as ConversationType.Undefined. Example: AverageConnected(ts, agent, 10)
    ''' becomes AverageConnected(ts, agent, ConversationType.Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only the time stamp, the conversation type and upper come from the caller here. Agent, skill
    ''' and language are sent as Nothing and the range starts at bin 0.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill is the fourth argument of the full method, so it travels in that slot while the agent
    ''' and language slots stay Nothing.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here the overloads combine two or more filters with the time stamp. Each one places its
    ''' arguments in the fixed order timeStamp, agent, type, skill, language, lower, upper, so an
    ''' argument that is not given leaves its slot at the default.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Three filters plus a time stamp; only the conversation type is left at
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, type and skill are taken from the caller while language stays Nothing, with the range
    ''' 0..upper.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter except the agent is given; the agent slot is filled with Nothing.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language without agent or type, averaged over bins 0..upper for the given time
    ''' stamp.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads without a time stamp send Nothing in the timeStamp slot, and that Nothing goes
    ''' into the cache key like any other value. Example: AverageConnected(agent, type, 5) becomes
    ''' AverageConnected(Nothing, agent, type, Nothing, Nothing, 0, 5).
    ''' </summary>
    Public Overloads Function AverageConnected(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are given and the type defaults to ConversationType.Undefined; no
    ''' time stamp is passed.
    ''' </summary>
    Public Overloads Function AverageConnected(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' All four filters come from the caller and only the time stamp is left as Nothing, with the
    ''' range 0..upper.
    ''' </summary>
    Public Overloads Function AverageConnected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language only, with no time stamp, agent or type, averaged over bins 0..upper.
    ''' </summary>
    Public Overloads Function AverageConnected(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Single-filter overloads without a time stamp: one filter plus upper, with everything else
    ''' defaulted.
    ''' </summary>
    Public Overloads Function AverageConnected(agent As Struct_Agent, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(conversationType As ConversationType, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(skill As Struct_Skill, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(language As Struct_Language, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only the bin range is given and every filter is left at its default. Two Integer arguments
    ''' match this signature exactly, so AverageConnected(2, 8) lands here with lower 2 and upper 8.
    ''' </summary>
    Public Overloads Function AverageConnected(lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function




    ''' <summary>
    ''' From here the overloads mirror the ones above but take lower from the caller instead of
    ''' fixing it at 0. AverageConnected(ts, 3, 7) averages bins 3..7, while AverageConnected(ts, 7)
    ''' covers bins 0..7.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The time stamp and agent with an explicit range; type, skill and language are defaulted.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Two filters with a time stamp and an explicit range, using the same argument order as the
    ''' full method.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with a time stamp and an explicit range; only the type is left at
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, type and skill are given and language stays Nothing; lower and upper are passed
    ''' through unchanged.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the agent is given, together with both bounds.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageConnected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with a time stamp and an explicit range.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads without a time stamp but with an explicit lower bound; the timeStamp slot is
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AverageConnected(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language without a time stamp, over lower..upper.
    ''' </summary>
    Public Overloads Function AverageConnected(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageConnected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All four filters and both bounds are given; only the time stamp is defaulted to Nothing.
    ''' </summary>
    Public Overloads Function AverageConnected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageConnected(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language with an explicit range, without agent or time stamp.
    ''' </summary>
    Public Overloads Function AverageConnected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageConnected(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single-filter overloads with an explicit range: one filter plus lower and upper, with
    ''' everything else defaulted.
    ''' </summary>
    Public Overloads Function AverageConnected(agent As Struct_Agent, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language only with an explicit range; every other slot keeps its default.
    ''' </summary>
    Public Overloads Function AverageConnected(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All overloads above end here. Inside this method the name ConversationType refers to the
    ''' parameter, so the key receives the caller's value rather than the type. The result is
    ''' whatever was cached for an equal key, or a freshly computed average, which is then cached.
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double

        ' TryGetValue writes the cached value into averageDuration on a hit, so the same variable
        ' serves both the cached path and the computed path.
        Dim averageDuration As Double
        ' Two calls share a cache entry only when their keys are equal, and lower and upper are
        ' part of the key. Calls ending in 0, 10 and in 1, 10 are therefore stored separately.
        Dim averageConnectedKey As RealtimeAgentConversationStatisticsKey

        ' All seven arguments are packed into a single key, which serves both as the cache key and
        ' as the query passed to getConversationResultData.
        averageConnectedKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' On a hit the stored value is returned as is, without calling getConversationResultData
        ' or reading any histogram.
        If Not AverageConnectedResults.TryGetValue(averageConnectedKey, averageDuration) Then
            Dim resultData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))

            ' getConversationResultData receives the whole key, so the filters and the range reach
            ' it through the key rather than as separate arguments.
            resultData = getConversationResultData(averageConnectedKey)

            ' The check guards the LINQ Average call, which throws on an empty sequence. Count and
            ' Average each enumerate resultData, so a lazily built sequence is walked twice.
            If resultData.Count > 0 Then
                ' Each entry gives its average connected count over the bins in lower..upper, and
                ' these are averaged with equal weight. Example: 1, 2 and 4.5 give 2.5.
                averageDuration = resultData.Average(Function(kvp) kvp.Value.ConversationHistogram.AverageTotalConnected(lower, upper))
            Else
                ' With no matching entries the result is 0.0, which a caller cannot tell apart
                ' from a true average of zero, and this 0.0 is cached like any other result.
                averageDuration = 0.0
            End If

            ' If another caller stored the same key between TryGetValue and this line, the update
            ' lambda ignores the stored value and returns this call's averageDuration, so the last
            ' write wins.
            AverageConnectedResults.AddOrUpdate(averageConnectedKey, averageDuration, Function(ky, val) averageDuration)

        End If

        ' The returned value is the cached or newly computed average; no other value is returned
        ' from this method.
        Return averageDuration

    End Function

    ''' <summary>
    ''' Every ConnectedDuration overload passes 0 and Integer.MaxValue as the bin range, so none of
    ''' them lets the caller narrow it. This one leaves every filter at its default.
    ''' </summary>
    Public Overloads Function ConnectedDuration() As TimeSpan
        Return ConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp is given; agent, skill and language go as Nothing and the type as
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp) As TimeSpan
        Return ConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp and agent are given; the other filters are defaulted and the range stays
    ''' 0..Integer.MaxValue.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return ConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return ConnectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill travels in the fourth slot, with the agent and language slots left as Nothing.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
        Return ConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ' language

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
        ' Language travels in the fifth slot, the same position it has in the seven-argument
        ' AverageConnected.
        Return ConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Two filters with a time stamp; the omitted skill and language are Nothing.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return ConnectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return ConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        ' Agent, skill and language are given and the type is left at ConversationType.Undefined.
        Return ConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ' agent, language

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
        ' Agent and language with a time stamp; the skill slot is Nothing.
        Return ConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ' agent, ConversationType, skill

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        ' Agent, type and skill with a time stamp; the language slot is Nothing.
        Return ConnectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        ' Agent, type and language with a time stamp; the skill slot is Nothing.
        Return ConnectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ' TimeStamp, ConversationType 

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        ' Type and skill with a time stamp and no agent; the agent and language slots are Nothing.
        Return ConnectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        ' Every filter except the agent, over the full bin range.
        Return ConnectedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        ' Type and language with a time stamp; the agent and skill slots are Nothing.
        Return ConnectedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ' TimeStamp, skill, language

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        ' Skill and language with a time stamp; the agent is Nothing and the type is
        ' ConversationType.Undefined.
        Return ConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ' -------------------------------------------------------------------------------------------------------------------
    ' TimeStamp not given

    ' agent, ConversationType

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        ' Without a time stamp, Nothing goes in its slot. Example: ConnectedDuration(agent, type)
        ' becomes ConnectedDuration(Nothing, agent, type, Nothing, Nothing, 0, Integer.MaxValue).
        Return ConnectedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ' agent, skill

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        ' Agent and skill without a time stamp. The type defaults to ConversationType.Undefined
        ' and the language to Nothing, over the full bin range.
        Return ConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

End Class
