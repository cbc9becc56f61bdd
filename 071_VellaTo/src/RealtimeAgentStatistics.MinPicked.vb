' Finds the lowest picked count among the conversation statistics that match a filter, and caches
' each answer by its full set of arguments. It also gives AveragePicked a set of shorter entry
' points. Every MinPicked overload fills the filters it does not take with Nothing, or
' ConversationType.Undefined for the type, and passes lower 0 when only one bound is given, then
' calls the seven-parameter MinPicked. That method builds a RealtimeAgentConversationStatisticsKey
' and returns the value in MinPickedResults when the key is already stored. Otherwise it takes the
' minimum of MinTotalPicked(lower, upper) over the entries getConversationResultData returns for
' that key, and stores it. The AveragePicked overloads forward the same way to a seven-parameter
' AveragePicked, each with the bounds 0 and Integer.MaxValue.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' An overload that ends in one Integer takes it as upper and sends 0 as lower, while an
    ''' overload that ends in two Integers takes lower and then upper. So MinPicked(ts, agent, type,
    ''' 5) reaches the core as (ts, agent, type, Nothing, Nothing, 0, 5).
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        ' Skill and language go into the key as Nothing, so this call builds the same key
        ' arguments as a direct seven-parameter call with Nothing in those two slots.
        Return MinPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' When no conversation type is taken, its slot gets ConversationType.Undefined rather than
    ''' Nothing, because the parameter is the enum type; every overload without a type does the
    ''' same.
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' Both skill and language are forwarded, so the key carries agent, skill and language with an
    ''' Undefined type.
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' Type and skill are both given here, and only language falls back to Nothing.
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' An overload that starts with timeStamp but takes no agent passes Nothing in the agent slot.
    ''' The key then differs from an agent-filtered one only in that slot.
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, conversationType, skill, language, 0, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Here the type is Undefined and the agent is Nothing, so skill, language and the time stamp
    ''' are the only filters set.
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' An overload without a timeStamp passes Nothing as the first core argument. For example,
    ''' MinPicked(agent, type, 5) becomes MinPicked(Nothing, agent, type, Nothing, Nothing, 0, 5).
    ''' </summary>
    Public Function MinPicked(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function
    Public Function MinPicked(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function
    Public Function MinPicked(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' Agent, skill and language are forwarded with an Undefined type and no time stamp.
    ''' </summary>
    Public Function MinPicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function
    Public Function MinPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, conversationType, skill, Nothing, 0, upper)

    End Function
    Public Function MinPicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, conversationType, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' This is the widest upper-only overload without a time stamp: every filter except timeStamp
    ''' is passed on as given.
    ''' </summary>
    Public Function MinPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' From here on no agent is taken, so the first two core arguments are both Nothing.
    ''' </summary>
    Public Function MinPicked(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function
    Public Function MinPicked(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, conversationType, Nothing, language, 0, upper)

    End Function
    Public Function MinPicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, conversationType, skill, language, 0, upper)

    End Function
    ''' <summary>
    ''' Skill and language are the only filters set, and the type slot is Undefined.
    ''' </summary>
    Public Function MinPicked(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' A single filter plus upper leaves every other slot empty. MinPicked(skill, 7) reaches the
    ''' core as (Nothing, Nothing, Undefined, skill, Nothing, 0, 7).
    ''' </summary>
    Public Function MinPicked(agent As Struct_Agent, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function
    Public Function MinPicked(conversationType As ConversationType, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function
    Public Function MinPicked(skill As Struct_Skill, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function
    Public Function MinPicked(language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' With only bounds, every filter slot gets its empty value. MinPicked(2, 9) keys on (Nothing,
    ''' Nothing, Undefined, Nothing, Nothing, 2, 9).
    ''' </summary>
    Public Function MinPicked(lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' From here on each overload takes both bounds and forwards lower unchanged instead of 0.
    ''' MinPicked(ts, 3, 8) reaches the core as (ts, Nothing, Undefined, Nothing, Nothing, 3, 8).
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' These six-argument forms mirror the five-argument upper-only forms above, with lower
    ''' inserted before upper.
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' All three of agent, skill and language are forwarded, and the type stays Undefined.
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, conversationType, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' No agent is passed, so these timestamped forms key on type, skill or language together with
    ''' the given bounds.
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

    End Function
    Public Function MinPicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' These explicit-bound overloads have no timeStamp, so Nothing fills the first slot exactly as
    ''' in the upper-only group.
    ''' </summary>
    Public Function MinPicked(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function
    Public Function MinPicked(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function
    Public Function MinPicked(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function
    Public Function MinPicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function
    Public Function MinPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)

    End Function
    Public Function MinPicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, conversationType, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' This overload passes every filter except the time stamp, together with both bounds.
    ''' </summary>
    Public Function MinPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' With neither time stamp nor agent, the first two core arguments are Nothing.
    ''' </summary>
    Public Function MinPicked(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function
    Public Function MinPicked(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

    End Function
    Public Function MinPicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, conversationType, skill, language, lower, upper)

    End Function
    Public Function MinPicked(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' A single filter plus both bounds: MinPicked(agent, 1, 4) reaches the core as (Nothing,
    ''' agent, Undefined, Nothing, Nothing, 1, 4).
    ''' </summary>
    Public Function MinPicked(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    Public Function MinPicked(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function
    Public Function MinPicked(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function
    Public Function MinPicked(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' This is the core that every MinPicked overload reaches. Nothing in a filter slot, and
    ''' ConversationType.Undefined for the type, are how the overloads mark a filter as not given,
    ''' and this method passes them into the key unchanged.
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Both paths return this value: TryGetValue fills it on a hit, and the branch below
        ' computes it on a miss.
        Dim result As Integer
        ' The key holds all seven arguments, including both bounds. So the same filters with
        ' different lower or upper values get separate cache entries, and each is computed on its
        ' own.
        Dim key As RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a hit, neither getConversationResultData nor MinTotalPicked runs, and the stored
        ' value is returned as it is.
        If Not MinPickedResults.TryGetValue(key, result) Then
            ' The same key that selects the cache slot also decides which entries
            ' getConversationResultData returns, so the filters shape both.
            Dim data As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
            ' The sequence is walked twice, once by Count and again by Min, so it must yield
            ' the same entries both times. With no matching entries the result is 0. A cached
            ' 0 therefore cannot tell "nothing matched" apart from "the lowest count was 0".
            ' For example, entries whose MinTotalPicked(lower, upper) give 3, 1 and 4 produce 1.
            If data.Count > 0 Then result = data.Min(Function(value) value.Value.ConversationHistogram.MinTotalPicked(lower, upper)) Else result = 0
            ' The update delegate ignores the stored value and returns this call's result. If
            ' another caller stored the same key between TryGetValue and this line, this write
            ' replaces that value.
            MinPickedResults.AddOrUpdate(key, result, Function(item, value) result)
        End If

        ' The returned value is the cached one on a hit, or on a miss the computed minimum or 0.
        Return result
    End Function

    ''' <summary>
    ''' AveragePicked overloads take no bounds, and each one here passes 0 and Integer.MaxValue to
    ''' the seven-parameter AveragePicked. With no arguments, every filter slot is empty too.
    ''' </summary>
    Public Function AveragePicked() As Double
        ' The Double comes straight from the seven-parameter AveragePicked, and these overloads
        ' add no caching of their own around it.
        Return AveragePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' Only the time stamp is set here, so agent, skill and language go as Nothing and the type as
    ''' Undefined.
    ''' </summary>
    Public Function AveragePicked(timeStamp As TimeStamp) As Double
        Return AveragePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' The time stamp and agent are forwarded, and the rest take their empty values as in the
    ''' MinPicked overloads.
    ''' </summary>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent) As Double
        Return AveragePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return AveragePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function AveragePicked(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return AveragePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function AveragePicked(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return AveragePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' Time stamp, agent and type are set, while skill and language go as Nothing.
    ''' </summary>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Double
        Return AveragePicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Double
        Return AveragePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' The agent is passed with both skill and language, with no type, so Undefined fills that
    ''' slot.
    ''' </summary>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Double
        Return AveragePicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Double
        Return AveragePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' Only language is left as Nothing here.
    ''' </summary>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return AveragePicked(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Double
        Return AveragePicked(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' With no agent, the second argument is Nothing while the time stamp, type and skill are
    ''' forwarded.
    ''' </summary>
    Public Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return AveragePicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return AveragePicked(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function
    Public Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return AveragePicked(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' The type is Undefined and the agent is Nothing, so the time stamp, skill and language are
    ''' the only filters set.
    ''' </summary>
    Public Function AveragePicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return AveragePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' Overloads without a timeStamp pass Nothing first. AveragePicked(agent, type) reaches the
    ''' core as (Nothing, agent, type, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function AveragePicked(agent As Struct_Agent, conversationType As ConversationType) As Double
        Return AveragePicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function AveragePicked(agent As Struct_Agent, skill As Struct_Skill) As Double
        Return AveragePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function AveragePicked(agent As Struct_Agent, language As Struct_Language) As Double
        Return AveragePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' The agent, skill and language are forwarded with an Undefined type.
    ''' </summary>
    Public Function AveragePicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Double
        Return AveragePicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function
    Public Function AveragePicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return AveragePicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function AveragePicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Double
        Return AveragePicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' This overload passes every filter except the time stamp.
    ''' </summary>
    Public Function AveragePicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return AveragePicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Type and skill are forwarded with no time stamp or agent, so the call is (Nothing, Nothing,
    ''' type, skill, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function AveragePicked(conversationType As ConversationType, skill As Struct_Skill) As Double
        ' The bounds are fixed here as in the other AveragePicked overloads, so the full range
        ' from 0 up is always asked for.
        Return AveragePicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function


End Class
