' Answers longest and shortest rejected-duration queries for RealtimeAgentStatistics. They can be
' filtered by any mix of time stamp, agent, conversation type, skill, language and an Int32
' lower/upper pair. Each short public overload fills the arguments it does not take with fixed
' defaults and forwards to the seven-argument method of the same name: Nothing for timeStamp,
' agent, skill and language, ConversationType.Undefined for the type, 0 for lower and
' Int32.MaxValue for upper. The seven-argument MaxRejectedDuration packs its filters into a
' RealtimeAgentConversationStatisticsKey and checks the shared MaxRejectedDurationResults cache.
' Only on a miss does it ask getConversationResultData for matching entries, reduce their
' histograms to one value, and store that value under the same key for later calls.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Collections.Concurrent
Imports System.Linq
Imports DevExpress.BonusSkins
Imports DevExpress.XtraScheduler
Imports VellaTo.commands
Imports VellaTo.CVMS
Imports VellaTo.GeneralDefinitions
Imports VellaTo.SharedControllerInterfaces
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region "MaxRejectedDurationResults"

    ''' <summary>
    ''' Language-only shortcut for the maximum. timeStamp, agent and skill go through as Nothing and
    ''' the type as ConversationType.Undefined, but lower and upper are passed on unchanged. Two
    ''' calls with the same language and different bounds therefore compute and cache separately.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As TimeSpan
        Return MaxRejectedDuration(Nothing, _
                               Nothing, _
                               ConversationType.Undefined, _
                               Nothing, _
                               language, _
                               lower, _
                               upper)
    End Function

    ''' <summary>
    ''' Full form of the maximum query, also reached by the shortcut above. The result is the
    ''' largest TimeSpan any matching entry's ConversationHistogram reports for the same lower and
    ''' upper, or TimeSpan.Zero when nothing matches. Once a key is present in
    ''' MaxRejectedDurationResults, this method returns the stored value and does not recompute it.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As TimeSpan
        ' The bounds go into the key exactly as passed. Calls that differ only in lower or upper
        ' get separate cache entries.
        ' The key holds every filter, including the range bounds. Two calls share a cached result
        ' only when the key treats all seven values as equal.
        Dim searchKey As New RealtimeAgentConversationStatisticsKey(timeStamp, _
                                                                agent, _
                                                                ConversationType, _
                                                                skill, _
                                                                language,
                                                                lower,
                                                                upper)
        ' On a hit, TryGetValue fills this. On a miss, one of the two branches below assigns it
        ' before it is cached and returned.
        Dim result As TimeSpan
        ' A hit returns without reading any conversation data, so it reflects the data as it was
        ' when the entry was stored. Example: a first call computes 00:00:12 and stores it. A
        ' later call with equal key values returns 00:00:12 even if newer histogram data would now
        ' give more.
        If (MaxRejectedDurationResults.TryGetValue(searchKey, result) = False) Then
            ' This is reached only on a miss, and the key passed in carries all seven filter
            ' values. The result is typed as IEnumerable, so the Count and Max calls below each
            ' walk it; a deferred query would run twice.
            Dim conversationResults As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(searchKey)

            ' This guard is needed because Enumerable.Max over an empty sequence of TimeSpan
            ' throws InvalidOperationException. With no matching entries, the method reports zero
            ' instead.
            If conversationResults.Count > 0 Then
                ' Each matching entry contributes the maximum its own histogram gives for the same
                ' bounds, and the largest of those wins. Example: entries yielding 00:00:05,
                ' 00:00:12 and 00:00:08 give 00:00:12.
                result = conversationResults.Max(Function(pair) pair.Value.ConversationHistogram.MaxRejectedDuration(lower, upper))
            Else
                ' A zero result is cached like any other. A key that once matched nothing keeps
                ' returning zero from this method for as long as its entry stays in the cache.
                result = TimeSpan.Zero
            End If

            ' Suppose another thread stored the same key between the miss above and this line. The
            ' update delegate ignores that stored value and writes this call's result, so the last
            ' writer wins. Two threads that miss together both compute the value.
            MaxRejectedDurationResults.AddOrUpdate(searchKey, result, Function(key As RealtimeAgentConversationStatisticsKey, value As TimeSpan) result)
        End If

        ' Callers get TimeSpan.Zero both when no entry matched and when every matching histogram
        ' reported zero; the return value does not tell these cases apart.
        Return result
    End Function

#End Region

    ''' <summary>
    ''' Unfiltered minimum: every filter at its default and the range 0 to Int32.MaxValue. The
    ''' overloads below use the same pair whenever they take neither bound.
    ''' </summary>
    Public Function MinRejectedDuration() As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp narrows the query; agent, skill and language forward as Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp plus agent; the type stays Undefined and the range stays 0 to Int32.MaxValue.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A ConversationType argument matches this overload exactly, so it is not confused with the
    ''' (timeStamp, upper) form further down.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and skill; agent and language forward as Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and language; the skill argument position receives Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Three-filter forms start here. Every filter not taken is forwarded at its default, so
    ''' argument order in the forwarded call must match the seven-parameter signature.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language together; only the conversation type is left at Undefined.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, type and skill; language forwards as Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Without an agent, the type and skill still combine with the time stamp.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language only, on top of the time stamp.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads from here to the range section omit the time stamp and forward Nothing in its
    ''' place.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Agent with skill and language; the type argument position receives
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The widest filter set without a time stamp or bounds.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' From here both timeStamp and agent forward as Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language only, with the type left Undefined.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter forms: each narrows by one value and leaves the rest at their defaults.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal agent As Struct_Agent) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal conversationType As ConversationType) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinRejectedDuration(ByVal skill As Struct_Skill) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Language alone, over the full 0 to Int32.MaxValue range.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal language As Struct_Language) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Range forms with lower fixed at 0 start here. Under Option Strict On an Integer argument
    ''' selects this overload rather than the ConversationType one, because Integer to enum is a
    ''' narrowing conversion. Example: MinRejectedDuration(30) forwards lower 0 and upper 30.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus an upper bound; lower stays 0.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent and time stamp with an upper bound.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type with time stamp and upper bound; lower is still 0.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Two filters besides the time stamp, with only the upper bound adjustable.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with agent and time stamp; the type stays Undefined and lower 0.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The most filters any upper-only form takes with a time stamp; only language is left as
    ''' Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' No agent; type, skill and language are combined with the time stamp and the upper bound.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper-bound forms without a time stamp begin here; timeStamp forwards as Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with an upper bound; the type stays Undefined.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp, plus the upper bound.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper-bound forms without a time stamp or agent.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with an upper bound; lower is fixed at 0.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Single filter plus an upper bound; everything else takes its default.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal agent As Struct_Agent, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal conversationType As ConversationType, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinRejectedDuration(ByVal skill As Struct_Skill, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language and upper bound only.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal language As Struct_Language, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Both bounds given, so lower is passed through instead of the 0 the shorter forms use.
    ''' Example: MinRejectedDuration(5, 10) forwards lower 5 and upper 10 with every filter at its
    ''' default.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal lower As Int32, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp with both bounds; agent, skill and language forward as Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal lower As Int32, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and time stamp with an explicit lower and upper.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Int32, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type with time stamp and both bounds.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Int32, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill with time stamp and both bounds.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Int32, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language with time stamp and both bounds.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and type with time stamp; skill and language forward as Nothing while both bounds pass
    ''' through.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Int32, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and skill with time stamp and both bounds; the type stays Undefined.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Int32, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Four filters and both bounds; only the conversation type is defaulted.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and language with time stamp and both bounds; skill forwards as Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

End Class
