' Answers filtered minimum-value queries over realtime conversation statistics and begins a
' matching family of average queries. Every MinQuickPicked overload fills in the filters it leaves
' out and forwards to the seven-argument form, so all paths end in one computation. The defaults
' are Nothing for time stamp, agent, skill and language, ConversationType.Undefined for the type,
' and 0 and Integer.MaxValue for the bounds. That computation builds a
' RealtimeAgentConversationStatisticsKey from the seven values and reuses a result already stored
' in MinQuickPickedResults for an equal key. Otherwise it takes the smallest per-entry histogram
' minimum within the bounds, stores it, and returns it. The AverageQuickPicked overloads forward
' in the same way but return a Double.
Imports VellaTo.GeneralDefinitions
Partial Public Class RealtimeAgentStatistics



#Region "MinQuickPicked"
    ''' <summary>
    ''' This group of overloads takes no bounds, so each passes 0 and Integer.MaxValue. The range is
    ''' therefore as wide as the Integer parameters allow. Each group also passes Nothing as the
    ''' time stamp, so the key carries no time stamp filter.
    ''' </summary>
    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return MinQuickPicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinQuickPicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent is passed as Nothing here, so the key built later carries no agent filter. Only
    ''' conversation type and skill narrow the data that getConversationResultData returns for this
    ''' call.
    ''' </summary>
    Public Function MinQuickPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return MinQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinQuickPicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return MinQuickPicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinQuickPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinQuickPicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' When no conversation type is given, ConversationType.Undefined stands in its place rather
    ''' than Nothing. Callers that want an equal cache key must therefore use Undefined, not some
    ''' other value, to mean "no type filter".
    ''' </summary>
    Public Function MinQuickPicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the agent-only query over the full bound range. Its key is (Nothing, agent,
    ''' Undefined, Nothing, Nothing, 0, Integer.MaxValue), and repeated calls with an equal agent
    ''' return the stored value.
    ''' </summary>
    Public Function MinQuickPicked(ByVal agent As Struct_Agent) As Integer
        Return MinQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the type-only query. It differs from the agent-only and skill-only forms only in
    ''' which slot of the forwarded call holds a non-default value.
    ''' </summary>
    Public Function MinQuickPicked(ByVal conversationType As ConversationType) As Integer
        Return MinQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinQuickPicked(ByVal skill As Struct_Skill) As Integer
        Return MinQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinQuickPicked(ByVal language As Struct_Language) As Integer
        Return MinQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A single Integer argument is read as the upper bound, with lower fixed at 0. For example,
    ''' MinQuickPicked(10) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 10). To set a
    ''' lower bound, use the two-integer overload further down.
    ''' </summary>
    Public Function MinQuickPicked(ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function


    ''' <summary>
    ''' From here on the overloads take a time stamp plus an upper bound and keep lower at 0. Each
    ''' differs only in which of agent, type, skill and language it passes on, with the rest left at
    ''' their defaults.
    ''' </summary>
    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' For example, a call with time stamp T, agent A and 50 forwards (T, A, Undefined, Nothing,
    ''' Nothing, 0, 50). Only data matching T and A, with figures up to 50, is considered.
    ''' </summary>
    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This overload leaves conversation type at Undefined while fixing agent, skill and language.
    ''' It is one of several combinations in which the type is the only filter left open.
    ''' </summary>
    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' These overloads drop the time stamp and keep the upper bound. The key's time stamp slot is
    ''' therefore Nothing, and such keys never match a key built with a time stamp.
    ''' </summary>
    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the fullest form without a time stamp: every filter except the time stamp is set,
    ''' and lower is still fixed at 0.
    ''' </summary>
    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' With one filter and one Integer, the Integer is the upper bound. For example, (skill S, 20)
    ''' forwards (Nothing, Nothing, Undefined, S, Nothing, 0, 20).
    ''' </summary>
    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinQuickPicked(ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Two Integers are taken as lower then upper, with every filter at its default. For example,
    ''' MinQuickPicked(5, 30) restricts each histogram's minimum to the range 5 through 30.
    ''' </summary>
    Public Function MinQuickPicked(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function


    ''' <summary>
    ''' From here each overload supplies both bounds explicitly, mirroring the earlier upper-only
    ''' set. The two bounds are passed unchanged to MinTotalQuickPicked on each histogram.
    ''' </summary>
    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload sets time stamp, agent, skill, language and both bounds, and leaves only
    ''' conversation type at Undefined.
    ''' </summary>
    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This group has no time stamp but sets both bounds. The keys it builds differ from the
    ''' upper-only versions above whenever lower is not 0.
    ''' </summary>
    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp is set, together with both bounds. The result is cached
    ''' under a key holding all six given values plus Nothing for the time stamp.
    ''' </summary>
    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' In the three-argument forms a single filter comes first, then lower and upper. For example,
    ''' (agent A, 1, 9) forwards (Nothing, A, Undefined, Nothing, Nothing, 1, 9).
    ''' </summary>
    Public Function MinQuickPicked(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPicked(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This is the last forwarding overload. It filters by language alone with explicit bounds,
    ''' which makes it the bounded counterpart of the language-only form near the top.
    ''' </summary>
    Public Function MinQuickPicked(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' This is the single implementation all overloads reach. Its parameter is named
    ''' ConversationType, the same as the enum type, so inside this body that name refers to the
    ''' argument value. The overloads' defaults are therefore the only place where Undefined is
    ''' substituted.
    ''' </summary>
    Public Function MinQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Holds either the value found in the cache or the newly computed one. TryGetValue assigns
        ' it on both success and failure, so it is always set before being used.
        Dim pMinQuickPicked As Integer
        ' All seven inputs go into the key, including lower and upper. The same filters with
        ' different bounds therefore compute and cache separately.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' On a cache hit the stored value is returned directly and getConversationResultData is
        ' never called. After a key has been stored, later calls with an equal key read the stored
        ' result rather than recomputing it.
        If MinQuickPickedResults.TryGetValue(key, pMinQuickPicked) = False Then

            ' The selection of data is left to getConversationResultData, which is given the whole
            ' key. The result is a collection of key/value entries whose values each expose a
            ' ConversationHistogram.
            Dim ConversationResultData = getConversationResultData(key)

            ' The count check guards the Min call, because Min on an empty sequence of Integer
            ' throws rather than returning a value.
            If (ConversationResultData.Count > 0) Then
                ' Each entry contributes its histogram's MinTotalQuickPicked for the given bounds,
                ' and the smallest of these wins. For example, if two entries yield 3 and 7 for
                ' bounds 0 to 100, the result is 3.
                pMinQuickPicked = ConversationResultData.Min(Function(i) i.Value.ConversationHistogram.MinTotalQuickPicked(lower, upper))
            Else
                ' When no data matches the filters, the result is 0, and that 0 is cached like any
                ' computed value. A maintainer cannot tell an empty selection from a true minimum
                ' of 0 by looking at the return value alone.
                pMinQuickPicked = 0
            End If

            ' The update function ignores the existing value and returns the newly computed one,
            ' so the stored entry is always overwritten. If two calls compute the same key at
            ' once, the later store wins, but each call still returns the value it computed
            ' itself.
            MinQuickPickedResults.AddOrUpdate(key, pMinQuickPicked, Function(key1, pMinQuickPicked1) pMinQuickPicked)
        End If

        ' The cached and freshly computed paths share this return. Callers see the same value
        ' whether or not the cache was hit.
        Return pMinQuickPicked

    End Function

#End Region


#Region "AverageQuickPicked"
    ''' <summary>
    ''' The parameterless form averages over everything. It passes the same defaults as the
    ''' MinQuickPicked family, so AverageQuickPicked() and MinQuickPicked(0, Integer.MaxValue)
    ''' describe the same selection of data.
    ''' </summary>
    Public Function AverageQuickPicked() As Double
        Return AverageQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp is set. Agent, skill and language stay Nothing, type stays Undefined,
    ''' and the bounds stay 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp) As Double
        Return AverageQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp and agent are forwarded, and the other filters are left at their defaults.
    ''' </summary>
    Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Double
        Return AverageQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp and conversation type are forwarded. Agent, skill and language are passed as
    ''' Nothing.
    ''' </summary>
    Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return AverageQuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp and skill are forwarded, with the type at Undefined and the full bound range.
    ''' The result is a Double because an average can fall between whole counts.
    ''' </summary>
    Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
        Return AverageQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

#End Region

End Class
