#If Not Database Then
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
#If Not Database Then

Partial Public Class RealtimeAgentStatistics
#Region "Fields"


#End Region
#Region "Statistic-Functions"


    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language,
                               lower As Integer, upper As Integer) As Integer
        ' Conversation type and skill are not taken here, so they go in as
        ' ConversationType.Undefined and Nothing. Because they form part of the cache key, this
        ' shares its cached minimum with any other overload that ends up with the same seven
        ' values.
        Return MinIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill,
                               lower As Integer, upper As Integer) As Integer
        ' This and the next overload differ only in taking a skill or a language in the fourth
        ' position; the slot not taken goes in as Nothing.
        Return MinIgnored(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language,
                                  lower As Integer, upper As Integer) As Integer
        Return MinIgnored(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill,
                               lower As Integer, upper As Integer) As Integer
        ' Overloads without an agent pass Nothing for it, so their results are cached apart from
        ' any call that names an agent.
        Return MinIgnored(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language,
                                  lower As Integer, upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language,
                                  lower As Integer, upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language,
                                  lower As Integer, upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function


    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(agent As Struct_Agent, conversationType As ConversationType,
                               lower As Integer, upper As Integer) As Integer
        ' Overloads without a timeStamp pass Nothing for it, so their results are cached apart
        ' from any call that names a time period.
        Return MinIgnored(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(agent As Struct_Agent, language As Struct_Language,
                               lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill,
                               lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language,
                               lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language,
                               lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language,
                               lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function


    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        ' With a single filter, the other four go in as Nothing or ConversationType.Undefined, as
        ' in the full overload.
        Return MinIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of minimum missed-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="lower">Returned value will be only crated by entries that are equal or greater than lower parameter for res_secOffered</param>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function MinIgnored(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every MinIgnored overload ends here. Omitted filters arrive as Nothing, and an omitted
    ''' conversation type arrives as ConversationType.Undefined. They go into the key unchanged, so
    ''' what they select is up to getConversationResultData. Unlike AverageIgnored, no overload
    ''' supplies default bounds, so callers always give both.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, skill As Struct_Skill,
                            language As Struct_Language,
                            lower As Integer, upper As Integer) As Integer
        ' Neither bound is checked or swapped here; a lower above upper goes into the key and the
        ' data query as given.
        ' All seven values, both bounds included, make up the cache key. Calls that differ only in
        ' a bound, such as 0 to 60 and 0 to 61, get separate entries, and each is computed once.
        ' Whether two keys count as the same depends on how RealtimeAgentConversationStatisticsKey
        ' compares them.
        Dim conversationRequestKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim value As Integer
        ' The lookup and the store below are two separate steps. Two threads that miss at the same
        ' moment both run getConversationResultData, and only one of their results stays in the
        ' cache. A hit skips the data entirely, so the returned minimum does not follow later
        ' changes to the data while the entry remains.
        If Not Me.MinIgnoredResults.TryGetValue(conversationRequestKey, value) Then
            Dim values = Me.getConversationResultData(conversationRequestKey)
            If values.Count > 0 Then
                ' Smallest ignored count among the matches: entries with minima 45, 12 and
                ' 30 give 12.
                value = values.Min(Function(k) k.Value.ConversationHistogram.MinTotalIgnored(lower, upper))
            Else
                ' Min throws InvalidOperationException on an empty sequence, which is why this
                ' branch exists. A result of 0 means either no matching entries or a shortest
                ' conversation of zero seconds. This 0 is cached like any other result, so it is
                ' still returned for the same key after matching entries appear, for as long as
                ' the entry remains.
                value = 0
            End If
            ' When another thread stored a result for the same key between the lookup and this
            ' call, the update delegate receives that stored value as setValue and hands it back.
            ' The cache therefore keeps the first result, while this call still returns the value
            ' it computed itself.
            Me.MinIgnoredResults.AddOrUpdate(conversationRequestKey, value, Function(Key, setValue) setValue)
        End If
        ' On a cache hit this is the stored minimum from TryGetValue; on a miss it is the value
        ' computed above.
        Return value
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored() As Double
        ' With no filters, the range 0 to Integer.MaxValue takes in every non-negative duration.
        ' This returns the same as AverageIgnored(Integer.MaxValue), since both pass identical
        ' arguments.
        Return AverageIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp) As Double
        ' Same full range as the parameterless overload, limited to timeStamp; identical to
        ' AverageIgnored(timeStamp, Integer.MaxValue).
        Return AverageIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent) As Double
        Return AverageIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return AverageIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return AverageIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return AverageIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Double
        Return AverageIgnored(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Double
        Return AverageIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Double
        Return AverageIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return AverageIgnored(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Double
        Return AverageIgnored(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return AverageIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageIgnored(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return AverageIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(agent As Struct_Agent, conversationType As ConversationType) As Double

        ' Overloads without a timeStamp pass Nothing for it together with the full 0 to
        ' Integer.MaxValue range.
        Return AverageIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(agent As Struct_Agent, skill As Struct_Skill) As Double

        Return AverageIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(agent As Struct_Agent, language As Struct_Language) As Double

        Return AverageIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return AverageIgnored(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Double
        Return AverageIgnored(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageIgnored(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return AverageIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(conversationType As ConversationType, language As Struct_Language) As Double
        Return AverageIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageIgnored(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(skill As Struct_Skill, language As Struct_Language) As Double
        Return AverageIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function


    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(agent As Struct_Agent) As Double

        Return AverageIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(conversationType As ConversationType) As Double
        Return AverageIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(skill As Struct_Skill) As Double
        Return AverageIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    Public Function AverageIgnored(language As Struct_Language) As Double
        Return AverageIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(upper As Integer) As Double
        ' Only the upper bound is open here, and the lower bound stays 0. For example, upper 60
        ' averages entries from 0 to 60 seconds, and upper Integer.MaxValue matches the
        ' parameterless overload.
        Return AverageIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, upper As Integer) As Double
        ' The lower bound is fixed at 0, as in every upper-only overload. Upper Integer.MaxValue
        ' gives the same result as AverageIgnored(timeStamp).
        Return AverageIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Double

        Return AverageIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return AverageIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return AverageIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return AverageIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Double
        Return AverageIgnored(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Double
        Return AverageIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Double
        Return AverageIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double

        Return AverageIgnored(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageIgnored(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function


    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageIgnored(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function


    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function


    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Double

        ' Overloads taking upper but no timeStamp pass Nothing for the time period and 0 for the
        ' lower bound.
        Return AverageIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Double

        Return AverageIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Double

        Return AverageIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageIgnored(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageIgnored(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageIgnored(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function


    ''' <summary>
    ''' Returns the average ignored-calls. Using provided parameters. 
    ''' </summary>
    ''' <param name="upper">Returned value will be only crated by entries that are equal or lower than upper parameter for res_secOffered</param>
    Public Function AverageIgnored(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageIgnored(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
#End Region
End Class

#End If
#End If
