' Answers minimum and average presented-duration queries over realtime agent conversation
' statistics. Queries can filter by any mix of time stamp, agent, conversation type, skill and
' language, plus a lower and upper Integer bound. Each shorthand overload fills the filters it
' omits with Nothing or ConversationType.Undefined and forwards to the seven-argument form of its
' statistic. The full minimum method builds a RealtimeAgentConversationStatisticsKey and checks
' the shared MinPresentedDurationResults cache. On a miss it gathers matching entries through
' getConversationResultData, takes the smallest histogram minimum, and stores it under that key.
' The average overloads only forward, always with a lower bound of 0.
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics
    ''' <summary>
    ''' Every minimum shorthand passes Nothing as the time stamp and requires both bounds from the
    ''' caller; none supplies default bounds the way the average shorthands do. This one filters by
    ''' agent and language, leaving conversation type Undefined and skill Nothing.
    ''' </summary>
    Public Function MinPresentedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language filters; conversation type stays Undefined. The argument order
    ''' matches the full form, so skill precedes language.
    ''' </summary>
    Public Function MinPresentedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' This overload and the next have the same arity and differ only in whether the fourth
    ''' argument is a Struct_Skill or a Struct_Language. The compiler chooses between them by that
    ''' argument's declared type, and the missing one is sent as Nothing.
    ''' </summary>
    Public Function MinPresentedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPresentedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except the time stamp; it differs from the full form only by fixing the time
    ''' stamp to Nothing.
    ''' </summary>
    Public Function MinPresentedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' From here the agent is always Nothing, so these queries span all agents and are limited only
    ''' by type, skill or language.
    ''' </summary>
    Public Function MinPresentedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPresentedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinPresentedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language only; conversation type is Undefined and agent is Nothing.
    ''' </summary>
    Public Function MinPresentedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Single-filter shorthands follow: each supplies exactly one of agent, conversation type,
    ''' skill or language, and everything else is Nothing or Undefined.
    ''' </summary>
    Public Function MinPresentedDuration(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPresentedDuration(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPresentedDuration(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinPresentedDuration(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Full form reached by every minimum shorthand above. Results are memoised per distinct
    ''' seven-argument combination. The same filters with a different time stamp or a different
    ''' lower/upper pair are therefore computed and cached as separate results.
    ''' </summary>
    Public Function MinPresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Dim result As TimeSpan
        ' The key carries all seven arguments, omitted filters included as Nothing or Undefined.
        ' It serves both as the cache key and as the query handed to getConversationResultData, so
        ' the cached value always matches the data that key selects.
        Dim statisticKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' On a hit, TryGetValue fills result and the method returns it without reading any
        ' histogram. A cached minimum therefore stays as it was first computed for as long as the
        ' entry remains in MinPresentedDurationResults.
        If Not MinPresentedDurationResults.TryGetValue(statisticKey, result) Then
            ' Statistic entries selected by the key's filters, as key/entry pairs. Only each
            ' entry's ConversationHistogram is read below.
            Dim resultData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(statisticKey)

            ' Enumerable.Min over an empty sequence of TimeSpan throws InvalidOperationException,
            ' so the empty case is settled before Min is called. Count walks the sequence once
            ' here, and Min walks it again.
            If (resultData.Count > 0) Then
                ' Each matching entry's histogram reports its own minimum for the same lower and
                ' upper bounds, and the smallest of those is kept. For example, entries reporting
                ' 00:00:12, 00:00:07 and 00:00:30 give 00:00:07.
                result = resultData.Min(Function(e) e.Value.ConversationHistogram.MinPresentedDuration(lower, upper))
            Else
                ' When nothing matches, the result is zero. A caller cannot tell this apart from a
                ' genuine zero minimum, and it is cached exactly like a computed value.
                result = TimeSpan.Zero
            End If
            ' The update delegate ignores the stored value and returns this call's result. If
            ' another call stored a value for the same key after the lookup above, it is replaced
            ' instead of causing a failure, and the last writer wins.
            MinPresentedDurationResults.AddOrUpdate(statisticKey, result, Function(key, existingValue) result)

        End If

        Return result
    End Function
    ''' <summary>
    ''' Average shorthands share one pattern: omitted filters become Nothing or
    ''' ConversationType.Undefined, and the lower bound is always 0. The upper bound is
    ''' Integer.MaxValue unless a trailing Integer is given. This form applies no filter at all, so
    ''' it forwards the widest non-negative range with every filter empty.
    ''' </summary>
    Public Function AveragePresentedDuration() As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp only. Passing Nothing here yields the same forwarded arguments as the
    ''' parameterless form.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This and the next three forms pair the time stamp with exactly one other filter; the
    ''' remaining three are sent as Nothing or Undefined.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp with two filters. Skill and language are left out, so both go as Nothing.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill precedes language in the parameter list, mirroring the full form. Conversation type is
    ''' Undefined.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp combined with type, skill or language but with no agent, so agent is always
    ''' Nothing in these three.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Up to the single-filter forms below, no time stamp is taken and Nothing is passed for it.
    ''' These therefore forward the same shape of call as the minimum shorthands, apart from the
    ''' fixed bounds 0 and Integer.MaxValue.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Same-arity forms here differ only by the declared type of the last filter argument (skill or
    ''' language), which decides which slot receives it.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' All four filters without a time stamp.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language only; agent is Nothing and conversation type is Undefined.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-filter forms with the default bounds. Any argument left as Nothing or Undefined
    ''' simply reproduces the unfiltered query.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal conversationType As ConversationType) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePresentedDuration(ByVal language As Struct_Language) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here on, the trailing Integer is forwarded as the upper bound while the lower bound
    ''' stays 0. For example, AveragePresentedDuration(60) forwards Nothing, Nothing, Undefined,
    ''' Nothing, Nothing, 0, 60. A ConversationType argument instead selects the enum overload, so
    ''' the declared type decides whether a value is a filter or a bound.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp plus upper bound. These mirror the earlier time stamp forms one for one, swapping
    ''' Integer.MaxValue for the caller's value.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent and conversation type with a caller-chosen upper bound; skill and language
    ''' are Nothing.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language with a time stamp and upper bound; conversation type stays
    ''' Undefined.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' The two forms here share an arity and differ only in whether the fourth argument is a skill
    ''' or a language.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp forms without an agent, each ending in the caller's upper bound.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' No time stamp from here on; Nothing fills that slot, and the trailing Integer is still the
    ''' upper bound with lower fixed at 0.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' All four filters plus an upper bound, no time stamp. This differs from the full form only by
    ''' forcing the time stamp to Nothing and the lower bound to 0.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' No agent in these three; agent goes as Nothing.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function AveragePresentedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent with an upper bound. An Integer passed in the agent position would not match this
    ''' overload, because the agent parameter is typed Struct_Agent.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal agent As Struct_Agent, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Conversation type with an upper bound. Pass a ConversationType value here, not a plain
    ''' number, so the call does not land on a different overload.
    ''' </summary>
    Public Function AveragePresentedDuration(ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

End Class
