' Computes two agent statistics for any mix of filters: the mean of per-entry AverageUniquePicked
' values, and the UniqueConnected count. The filters are time stamp, agent, conversation type,
' skill and language, plus a lower and upper bound. Each public overload fills the filters it does
' not take with Nothing, ConversationType.Undefined or 0 (and, for UniqueConnected,
' Integer.MaxValue as the upper bound), then forwards to the seven-argument overload of the same
' name. The seven-argument AverageUniquePicked packs its inputs into a
' RealtimeAgentConversationStatisticsKey and looks that key up in AverageUniquePickedResults. Only
' on a miss does it fetch entries through getConversationResultData, average their histograms and
' store the value under the key, so later calls with equal arguments are answered from the
' dictionary.
Imports System.Collections.Concurrent
Imports System.Data.Linq
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region "Members"

#End Region

#Region "Functions"

    ''' <summary>
    ''' The AverageUniquePicked overloads from here down to the lower-and-upper overload take no
    ''' lower bound and always pass 0 for it, while the caller must still give upper. For example,
    ''' AverageUniquePicked(agent, language, 10) becomes (Nothing, agent, Undefined, Nothing,
    ''' language, 0, 10), so it forwards exactly the same arguments as AverageUniquePicked(agent,
    ''' language, 0, 10) and returns the same result.
    ''' </summary>
    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' This overload and the next one differ only in the static type of their third argument, skill
    ''' or language, so the compiler picks between them by that type. Whichever filter is not given
    ''' is sent as Nothing.
    ''' </summary>
    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, conversationType, Nothing, language, 0, upper)

    End Function

    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Without an agent argument, the agent slot is Nothing, so the statistic is taken over
    ''' whatever entries getConversationResultData returns for the remaining filters.
    ''' </summary>
    Public Function AverageUniquePicked(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    Public Function AverageUniquePicked(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    Public Function AverageUniquePicked(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' When no conversation type is given, the overload passes ConversationType.Undefined rather
    ''' than Nothing, because the type filter is an enumeration value and not an object.
    ''' </summary>
    Public Function AverageUniquePicked(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    Public Function AverageUniquePicked(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    Public Function AverageUniquePicked(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    Public Function AverageUniquePicked(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' This is the only overload without a time stamp that lets the caller choose both bounds while
    ''' leaving every other filter unset. It forwards Nothing, Undefined, Nothing, Nothing in the
    ''' filter slots, so only lower and upper narrow the result.
    ''' </summary>
    Public Function AverageUniquePicked(ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Each overload that takes a time stamp also requires an explicit lower and upper bound; none
    ''' of them defaults lower to 0. The time stamp is passed straight through as the first argument
    ''' of the full overload.
    ''' </summary>
    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Agent and conversation type are both forwarded while skill and language go as Nothing, so
    ''' the key differs from the agent-only overload only in its conversation type.
    ''' </summary>
    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Up to four filters are combined here; only language is left as Nothing.
    ''' </summary>
    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, agent, conversationType, Nothing, language, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' From here to the full overload, the overloads take both bounds but no time stamp, so
    ''' timeStamp is always sent as Nothing.
    ''' </summary>
    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' This overload differs from the full one only in passing Nothing for the time stamp.
    ''' </summary>
    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, conversationType, skill, language, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, conversationType, skill, language, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' This matches the earlier agent-and-upper overload when lower is 0, and it lets callers
    ''' narrow the range from below as well.
    ''' </summary>
    Public Function AverageUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function AverageUniquePicked(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return AverageUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' The full form, which every AverageUniquePicked overload above reaches. It returns a cached
    ''' Double when one exists for the key built from the seven arguments. Otherwise it computes the
    ''' mean over the matching entries (0 when none match), stores that value and returns it.
    ''' </summary>
    Public Function AverageUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        ' This one local serves as the output target of TryGetValue and as the freshly computed
        ' value, so after either path it holds the value to return.
        Dim AverageUniquePickedResult As Double

        ' The key is built from all seven inputs, lower and upper included, so the bounds are part
        ' of the lookup and not applied after it. Inside this method the name ConversationType
        ' refers to the parameter, which has the same name as the enumeration type.
        Dim stats As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' On a hit the stored value is returned without recomputing. Data that changes after the
        ' first computation is therefore not reflected for this key while its entry stays in
        ' AverageUniquePickedResults.
        If AverageUniquePickedResults.TryGetValue(stats, AverageUniquePickedResult) = False Then

            ' The same key object that indexes the cache also selects the data. Each returned item
            ' exposes Value.ConversationHistogram, and that histogram's own AverageUniquePicked
            ' receives the same lower and upper values.
            Dim pickedResults = getConversationResultData(stats)

            ' Enumerable.Average throws InvalidOperationException on an empty sequence, so this
            ' check comes before averaging, and an empty result set yields 0 instead of an
            ' exception.
            If pickedResults.Count > 0 Then
                ' This is the mean of the per-entry average unique picked counts. For example,
                ' 2, 3 and 7 give 12 / 3 = 4.0, and 1 and 2 give 1.5, because the result is a
                ' Double and not a truncated whole number.
                AverageUniquePickedResult = pickedResults.Average(Function(x) x.Value.ConversationHistogram.AverageUniquePicked(lower, upper))
            Else
                ' The 0 for "no matching entries" is also stored below. A repeat call with the
                ' same key then returns 0 from the cache instead of querying again, and it cannot
                ' be told apart from a real average of 0.
                AverageUniquePickedResult = 0
            End If

            ' If two calls miss on the same key at the same time, both compute a value. The update
            ' delegate ignores the existing value and returns this call's result, so the last
            ' writer's value stays stored while each caller still returns its own computed value.
            AverageUniquePickedResults.AddOrUpdate(stats, AverageUniquePickedResult, Function(key, value) AverageUniquePickedResult)

        End If

        ' The returned value is either the cached value from the lookup or the value just computed
        ' and stored.
        Return AverageUniquePickedResult

    End Function

    ''' <summary>
    ''' UniqueConnected returns an Integer rather than a Double. This parameterless form applies no
    ''' filters and the widest bounds it can express: lower 0 and upper Integer.MaxValue.
    ''' </summary>
    Public Function UniqueConnected() As Integer

        Return UniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Every UniqueConnected overload passes 0 as the lower bound, so callers cannot raise the
    ''' lower bound through these overloads. Only the two overloads at the end of the file let the
    ''' caller pick upper.
    ''' </summary>
    Public Function UniqueConnected(ByVal timeStamp As TimeStamp) As Integer

        Return UniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' As with the other filters, the agent is forwarded unchanged, and the conversation type not
    ''' given becomes ConversationType.Undefined.
    ''' </summary>
    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As Integer

        Return UniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer

        Return UniqueConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The overloads that start with a time stamp keep it in the first slot and leave each filter
    ''' they do not take as Nothing or Undefined, so a call with a time stamp and with Nothing
    ''' behaves like the matching overload without a time stamp.
    ''' </summary>
    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As Integer

        Return UniqueConnected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Three filters plus the time stamp are forwarded here; only language is Nothing.
    ''' </summary>
    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniqueConnected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniqueConnected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' From here the overloads take no time stamp, so the first forwarded argument is Nothing,
    ''' while the bounds stay fixed at 0 and Integer.MaxValue.
    ''' </summary>
    Public Function UniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As Integer

        Return UniqueConnected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniqueConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniqueConnected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This form sets every filter except the time stamp, which makes it the most specific overload
    ''' without a time stamp.
    ''' </summary>
    Public Function UniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniqueConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The single-filter overloads below each set exactly one slot; every other filter is Nothing
    ''' or Undefined and the bounds are fixed.
    ''' </summary>
    Public Function UniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent) As Integer

        Return UniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal conversationType As ConversationType) As Integer

        Return UniqueConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function UniqueConnected(ByVal language As GeneralDefinitions.Struct_Language) As Integer

        Return UniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Here the caller chooses only the upper bound, lower stays 0, and no filter is applied. For
    ''' example, UniqueConnected(5) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 5).
    ''' </summary>
    Public Function UniqueConnected(ByVal upper As Integer) As Integer

        Return UniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' This is the same as the upper-only overload, except that the time stamp is forwarded instead
    ''' of Nothing.
    ''' </summary>
    Public Function UniqueConnected(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer

        Return UniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

#End Region

End Class
