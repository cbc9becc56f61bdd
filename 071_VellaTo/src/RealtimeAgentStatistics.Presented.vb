' Counts the conversations that were presented for any mix of time stamp, agent, conversation
' type, skill, language and a lower..upper range, and caches each count. Every short Presented
' overload fills the filters it does not take with Nothing, ConversationType.Undefined, 0 or
' Integer.MaxValue, then forwards to the seven-argument Presented, so all counting logic sits in
' that one method. That method builds a RealtimeAgentConversationStatisticsKey from the seven
' values and returns the count already stored under it in PresentedResults. Otherwise it fetches
' the matching entries through getConversationResultData, sums their histograms' TotalPresented
' over the range and stores the sum. The two MaxPresented overloads forward the same way to a
' seven-argument MaxPresented.
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region "Members"
#End Region


#Region "Presented"
    ''' <summary>
    ''' Overloads from here up to the one taking only a language never take bounds, so they always
    ''' pass lower 0 and upper Integer.MaxValue, the widest Integer range. Any filter not taken is
    ''' passed as Nothing, which in VB is the default value of that parameter's type. Here
    ''' Presented(ts, ct, sk) becomes Presented(ts, Nothing, ct, sk, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return Presented(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Same as the overload above but also narrows by language; the agent slot stays Nothing.
    ''' </summary>
    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return Presented(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill is passed as Nothing here, so whatever the key and getConversationResultData make of a
    ''' default skill decides which entries are counted; the same holds for every omitted filter
    ''' below.
    ''' </summary>
    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return Presented(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No conversation type is given, so ConversationType.Undefined is passed; the core method only
    ''' hands this value on to the key, like every other filter.
    ''' </summary>
    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return Presented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent-first overloads start the call with Nothing for the time stamp and put the agent in
    ''' the second slot, matching the core order timeStamp, agent, type, skill, language, lower,
    ''' upper.
    ''' </summary>
    Public Function Presented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
        Return Presented(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A skill without a type fills the type slot with ConversationType.Undefined; for example
    ''' Presented(a, s) calls Presented(Nothing, a, Undefined, s, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function Presented(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
        Return Presented(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
        Return Presented(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return Presented(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The agent overloads from here combine a given conversation type with skill, language or
    ''' both; whichever of these is left out goes in as Nothing in its fixed slot.
    ''' </summary>
    Public Function Presented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return Presented(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return Presented(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return Presented(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type-first overloads leave both the time stamp and the agent as Nothing.
    ''' </summary>
    Public Function Presented(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return Presented(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Presented(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return Presented(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Presented(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return Presented(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Presented(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return Presented(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter overloads; each puts its one value into its own slot and defaults the other
    ''' six.
    ''' </summary>
    Public Function Presented(ByVal agent As Struct_Agent) As Integer
        Return Presented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Presented(ByVal conversationType As ConversationType) As Integer
        Return Presented(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Presented(ByVal skill As Struct_Skill) As Integer
        Return Presented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Presented(ByVal language As Struct_Language) As Integer
        Return Presented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads from here through the one taking a language and an upper bound add only upper, so
    ''' lower is always 0. Presented(10) becomes Presented(Nothing, Nothing, Undefined, Nothing,
    ''' Nothing, 0, 10). The upper value is handed both to the key and to TotalPresented, unlike the
    ''' unbounded overloads above, which always use Integer.MaxValue.
    ''' </summary>
    Public Function Presented(ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus upper bound only: Presented(ts, 10) forwards (ts, Nothing, Undefined,
    ''' Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' From here the time-stamped overloads take an agent, type, skill or language before upper,
    ''' each in its own slot. No overload here checks upper, so a negative value reaches the key and
    ''' TotalPresented unchanged.
    ''' </summary>
    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are given; only the conversation type falls back to Undefined.
    ''' </summary>
    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time-stamped overloads without an agent pass Nothing in the second slot.
    ''' </summary>
    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent overloads with an upper bound leave the time stamp as Nothing and lower as 0.
    ''' </summary>
    Public Function Presented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with an upper bound; the conversation type is Undefined.
    ''' </summary>
    Public Function Presented(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language overloads with only an upper bound; time stamp and agent stay
    ''' Nothing.
    ''' </summary>
    Public Function Presented(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Presented(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function Presented(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Single filter plus upper bound; for example Presented(agent, 3) forwards (Nothing, agent,
    ''' Undefined, Nothing, Nothing, 0, 3).
    ''' </summary>
    Public Function Presented(ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Presented(ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads from here to the end of the region take both bounds and pass them on unchanged.
    ''' Presented(2, 7) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 2, 7). Nothing here
    ''' swaps or checks the bounds, so when lower is greater than upper the count is whatever
    ''' TotalPresented returns for that pair.
    ''' </summary>
    Public Function Presented(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time-stamped overloads with both bounds; the other filters keep the same slot order as
    ''' before.
    ''' </summary>
    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Full filter set except the conversation type, which is Undefined.
    ''' </summary>
    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent overloads with both bounds pass Nothing as the time stamp.
    ''' </summary>
    Public Function Presented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function Presented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language overloads with both bounds; time stamp and agent are Nothing.
    ''' </summary>
    Public Function Presented(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function Presented(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function Presented(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single filter with both bounds; Presented(lang, 1, 4) forwards (Nothing, Nothing, Undefined,
    ''' Nothing, lang, 1, 4).
    ''' </summary>
    Public Function Presented(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Presented(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Presented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Every other Presented overload ends here. VB names are case-insensitive, so the parameter
    ''' named ConversationType shadows the type of the same name, and inside this method that name
    ''' refers to the argument. Nothing in this file removes or refreshes PresentedResults entries,
    ''' so a later call whose key is already held gets the stored count without calling
    ''' getConversationResultData again.
    ''' </summary>
    Public Function Presented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' On a hit, TryGetValue writes the stored count here; on a miss, both branches below
        ' assign it before it is stored.
        Dim Resultvalue As Integer
        ' All seven values, the range included, go into this one key object, which is then used
        ' for the lookup, the data fetch and the store.
        Dim RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a hit the method skips the fetch and the sum and returns the stored count.
        If PresentedResults.TryGetValue(RealtimeAgentConversationStatisticsKey, Resultvalue) = False Then
            ' Fetched only on a cache miss; the Sum below reads x.Value.ConversationHistogram, so
            ' each entry is a pair whose Value carries a histogram.
            Dim resultData = getConversationResultData(RealtimeAgentConversationStatisticsKey)
            ' With no matching entries the count is 0, and that 0 is stored as well, so an empty
            ' answer is cached like any other.
            If resultData.Count > 0 Then
                ' Enumerable.Sum over Integer uses checked arithmetic. If the counts add up past
                ' Integer.MaxValue (2,147,483,647), it throws OverflowException and nothing is
                ' cached for this key. Each x is a pair whose Value's histogram gives its presented
                ' count for lower..upper. For example, entries giving 3, 0 and 5 yield 8.
                Resultvalue = resultData.Sum(Function(x) x.Value.ConversationHistogram.TotalPresented(lower, upper))
            Else
                Resultvalue = 0
            End If
            ' After the TryGetValue miss, another caller may already have stored this key. The
            ' update function ignores both the key and the existing value and returns this call's
            ' count, so the most recently stored count wins.
            PresentedResults.AddOrUpdate(RealtimeAgentConversationStatisticsKey, Resultvalue, Function(x, y) Resultvalue)
        End If
        ' Returns either the cached count or the one just computed and stored.
        Return Resultvalue
    End Function
#End Region


#Region "Average for time"
    ''' <summary>
    ''' With no arguments, MaxPresented passes the same defaults as the unbounded Presented
    ''' overloads: no time stamp, agent, skill or language, ConversationType.Undefined and the range
    ''' 0 to Integer.MaxValue. The result comes from the seven-argument MaxPresented.
    ''' </summary>
    Public Function MaxPresented() As Integer
        Return MaxPresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Same defaults as above, but with the given time stamp in the first slot.
    ''' </summary>
    Public Function MaxPresented(ByVal timeStamp As TimeStamp) As Integer
        Return MaxPresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

#End Region


End Class
