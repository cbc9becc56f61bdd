' Computes presented-conversation statistics. The minimum presented total over a range is cached
' per query. The average is handed to a seven-argument AveragePresented. Every public overload is
' a thin wrapper that fills in the dimensions it leaves out and forwards to one seven-argument
' worker, so filtering and caching happen in one place per statistic. An omitted time stamp,
' agent, skill or language is passed as Nothing, and an omitted conversation type as
' ConversationType.Undefined. The MinPresented worker builds a
' RealtimeAgentConversationStatisticsKey from all seven values and answers from the shared
' MinPresentedResults map when it can; otherwise it reduces the entries returned by
' getConversationResultData and stores the outcome.
Imports VellaTo.DBHelper
Imports VellaTo.ExternalDataStore
Imports VellaTo.GeneralDefinitions
Imports MCMessageBase.SerializedMessageFactory
Imports Microsoft.VisualBasic.CompilerServices
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Time-stamped agent query filtered by conversation type and language, with Nothing in the
    ''' skill slot. In every MinPresented overload, lower and upper have no defaults and are passed
    ''' through unchanged, so they always become part of the cache key.
    ''' </summary>
    Public Function MinPresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Example: MinPresented(ts, ConversationType.Undefined, skill, 0, 60) reaches the worker as
    ''' (ts, Nothing, Undefined, skill, Nothing, 0, 60). That is the same key the (timeStamp, skill,
    ''' language) overload builds when its language is Nothing, so different overloads can converge
    ''' on one cached entry.
    ''' </summary>
    Public Function MinPresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the agent is defaulted here; conversation type, skill and language keep the caller's
    ''' values and land in the worker's fixed slot order.
    ''' </summary>
    Public Function MinPresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinPresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads without a conversation-type parameter give the worker ConversationType.Undefined,
    ''' so a caller who passes Undefined explicitly to another overload lands on the same cache key
    ''' as one who omits it.
    ''' </summary>
    Public Function MinPresented(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Undated forms put Nothing in the time-stamp slot. MinPresented(agent, ct, 0, 60) therefore
    ''' keys as (Nothing, agent, ct, Nothing, Nothing, 0, 60) and is cached apart from any
    ''' time-stamped query for the same agent and range.
    ''' </summary>
    Public Function MinPresented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinPresented(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinPresented(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are combined here with conversation type left at Undefined; the
    ''' conversation-typed variant with all four takes conversationType as its second argument.
    ''' </summary>
    Public Function MinPresented(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinPresented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinPresented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the time stamp is defaulted, which makes this the undated twin of the seven-argument
    ''' worker.
    ''' </summary>
    Public Function MinPresented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinPresented(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Example: MinPresented(ct, language, 0, 120) keys as (Nothing, Nothing, ct, Nothing,
    ''' language, 0, 120).
    ''' </summary>
    Public Function MinPresented(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinPresented(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinPresented(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinPresented(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' With three arguments, the declared type of the first argument alone picks the overload and
    ''' the slot it fills. An argument typed ConversationType binds here, while a Struct_Agent,
    ''' Struct_Skill or Struct_Language binds to its own single-dimension form.
    ''' </summary>
    Public Function MinPresented(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The skill-only and language-only forms differ from the agent-only form only in which slot
    ''' receives the argument; each leaves the other dimensions at Nothing or Undefined.
    ''' </summary>
    Public Function MinPresented(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinPresented(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinPresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Memoized worker behind every MinPresented overload. Since lower and upper are part of the
    ''' key, MinPresented(agent, 0, 30) and MinPresented(agent, 0, 60) are computed and stored
    ''' separately.
    ''' </summary>
    Public Function MinPresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Dim result As Integer
        ' Whether two calls share a cached value depends on how
        ' RealtimeAgentConversationStatisticsKey compares its seven components.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' A hit returns the stored number at once, without calling getConversationResultData or
        ' touching any histogram; a stored 0 is returned the same way.
        If Not MinPresentedResults.TryGetValue(key, result) Then
            ' The key doubles as the query: getConversationResultData receives it and yields the
            ' matching key/entry pairs from which the minimum is taken.
            Dim conversationResultData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
            ' The sequence is walked once by Count and again by Min, so getConversationResultData
            ' must yield the same entries on each pass. The empty case is split off because
            ' Enumerable.Min over an empty sequence of Integer throws InvalidOperationException.
            If conversationResultData.Count > 0 Then
                ' Each matching entry reduces its own histogram to MinTotalPresented(lower,
                ' upper), and the smallest of those wins. Example: three entries reporting 4, 2
                ' and 7 for the range 0 to 60 give 2.
                result = conversationResultData.Min(Function(keypair As KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) keypair.Value.ConversationHistogram.MinTotalPresented(lower, upper))
            Else
                ' No matching data yields 0, which is cached like any other result, so a caller
                ' cannot tell an empty match from a true minimum of zero.
                result = 0
            End If

            ' Both the add value and the update function produce this call's result. If another
            ' caller stored the same key between the lookup and this line, the entry ends up
            ' holding whichever computation wrote last, and later calls with an equal key take the
            ' fast path.
            MinPresentedResults.AddOrUpdate(key, result, Function(AddValueFactory As RealtimeAgentConversationStatisticsKey, existing As Integer) result)
        End If

        Return result
    End Function


    ''' <summary>
    ''' Overloads without an upper argument use the range 0 to Integer.MaxValue. This parameterless
    ''' form therefore passes every dimension at its default together with the widest range.
    ''' </summary>
    Public Function AveragePresented() As Double
        Return AveragePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp only: agent, skill and language go in as Nothing and the conversation type as
    ''' Undefined.
    ''' </summary>
    Public Function AveragePresented(ByVal timeStamp As TimeStamp) As Double
        Return AveragePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Double
        Return AveragePresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return AveragePresented(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
        Return AveragePresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
        Return AveragePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Example: AveragePresented(ts, agent, ConversationType.Undefined) forwards (ts, agent,
    ''' Undefined, Nothing, Nothing, 0, Integer.MaxValue), identical to what AveragePresented(ts,
    ''' agent) forwards, so the two calls describe the same query.
    ''' </summary>
    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Double
        Return AveragePresented(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Double
        Return AveragePresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Combining a time stamp with agent, conversation type, skill and language requires the
    ''' seven-argument AveragePresented. Each wrapper in this class fixes at least one of those five
    ''' to its default.
    ''' </summary>
    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AveragePresented(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Double
        Return AveragePresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AveragePresented(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AveragePresented(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time-stamped forms without an agent put Nothing in the agent slot; the caller's conversation
    ''' type and skill keep their positions.
    ''' </summary>
    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AveragePresented(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AveragePresented(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AveragePresented(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AveragePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Undated forms begin with Nothing in the time-stamp slot and otherwise mirror the
    ''' time-stamped forms, each still averaging over 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Double
        Return AveragePresented(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Double
        Return AveragePresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Double
        Return AveragePresented(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AveragePresented(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AveragePresented(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AveragePresented(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Example: AveragePresented(agent, ConversationType.Undefined, skill, language) forwards
    ''' (Nothing, agent, Undefined, skill, language, 0, Integer.MaxValue), the same arguments as
    ''' AveragePresented(agent, skill, language).
    ''' </summary>
    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AveragePresented(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AveragePresented(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AveragePresented(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AveragePresented(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language together, with neither agent nor conversation type; Undefined fills the
    ''' conversation slot as in every wrapper lacking that parameter.
    ''' </summary>
    Public Function AveragePresented(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AveragePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal agent As Struct_Agent) As Double
        Return AveragePresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This form binds only when the argument is typed ConversationType. An Integer argument
    ''' selects AveragePresented(upper) instead, so passing a conversation type's numeric value
    ''' would be read as an upper bound.
    ''' </summary>
    Public Function AveragePresented(ByVal conversationType As ConversationType) As Double
        Return AveragePresented(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal skill As Struct_Skill) As Double
        Return AveragePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePresented(ByVal language As Struct_Language) As Double
        Return AveragePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Forms ending in upper fix lower at 0 and average over 0 to upper. AveragePresented(30)
    ''' forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 30). No wrapper in this class
    ''' accepts a lower bound other than 0.
    ''' </summary>
    Public Function AveragePresented(ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' With upper = Integer.MaxValue this forwards exactly what AveragePresented(timeStamp)
    ''' forwards.
    ''' </summary>
    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Example: AveragePresented(ts, agent, ct, 15) forwards (ts, agent, ct, Nothing, Nothing, 0,
    ''' 15).
    ''' </summary>
    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The conversation type is again left at Undefined, so the time-stamped agent, skill and
    ''' language combination with a bound cannot also filter by conversation type.
    ''' </summary>
    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent stays Nothing while the caller's conversation type, skill and language are kept,
    ''' averaged over 0 to upper.
    ''' </summary>
    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AveragePresented(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Example: AveragePresented(agent, skill, 45) forwards (Nothing, agent, Undefined, skill,
    ''' Nothing, 0, 45).
    ''' </summary>
    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The undated counterpart that passes all four caller dimensions, bounded above by upper.
    ''' </summary>
    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function AveragePresented(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AveragePresented(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AveragePresented(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with a bound; Nothing fills the time-stamp and agent slots.
    ''' </summary>
    Public Function AveragePresented(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' AveragePresented(agent, 10) binds here and AveragePresented(ct, 10) binds to the next
    ''' overload; the declared type of the first argument decides which slot receives it.
    ''' </summary>
    Public Function AveragePresented(ByVal agent As Struct_Agent, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Without the trailing Integer, the same conversation type resolves to the single-argument
    ''' form and averages up to Integer.MaxValue instead of upper.
    ''' </summary>
    Public Function AveragePresented(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AveragePresented(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

End Class
