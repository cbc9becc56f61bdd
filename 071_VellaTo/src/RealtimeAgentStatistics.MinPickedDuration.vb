' Answers minimum and average picked-duration queries over realtime conversation statistics.
' Queries can filter by any mix of time stamp, agent, conversation type, skill, language and an
' integer lower/upper range. Every MinPickedDuration overload funnels into the seven-argument
' form, which builds a RealtimeAgentConversationStatisticsKey and serves repeated queries from the
' MinPickedDurationResults cache through TryGetValue and AddOrUpdate. On a cache miss it takes the
' smallest per-entry histogram minimum from getConversationResultData. Every AveragePickedDuration
' overload here forwards to the seven-argument AveragePickedDuration with the range fixed at 0 to
' Integer.MaxValue.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics
    ' MinPickedDuration
    ''' <summary>
    ''' Each overload below fills every filter it does not take with Nothing, or with
    ''' ConversationType.Undefined for the channel type, and forwards to the seven-argument
    ''' MinPickedDuration. All results therefore share one cache and one calculation.
    ''' </summary>
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        ' The overloads from here through the (language, upper) form take only an upper bound and
        ' fix lower at 0. For example, MinPickedDuration(agent, skill, language, 30) asks the
        ' histograms for the range 0 to 30 under the key (Nothing, agent, Undefined, skill,
        ' language, 0, 30).
        Return MinPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' These agent-and-type forms differ from the lower/upper forms further down only by the
    ''' missing lower argument. MinPickedDuration(agent, type, skill, 30) and
    ''' MinPickedDuration(agent, type, skill, 0, 30) therefore build the same key and share one
    ''' cached result.
    ''' </summary>
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinPickedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPickedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinPickedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinPickedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' The forms (agent, upper) and (agent, lower, upper) differ only by one extra Integer. A
    ''' single Integer after a filter is always read as upper and never as lower.
    ''' </summary>
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPickedDuration(ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPickedDuration(ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinPickedDuration(ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Both Integers here are the range, so MinPickedDuration(5, 60) gives the key (Nothing,
    ''' Nothing, Undefined, Nothing, Nothing, 5, 60). No overload takes only upper without a filter,
    ''' so an unfiltered minimum starting at zero needs lower 0 passed explicitly.
    ''' </summary>
    Public Function MinPickedDuration(ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Every overload that takes a timeStamp also takes both lower and upper. None of the
    ''' time-stamped forms defaults lower to 0.
    ''' </summary>
    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The time stamp is passed straight into the key. Two calls with equal filters but different
    ''' time stamps get separate cache entries, each computed on its first request.
    ''' </summary>
    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, agent, ConversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Any filter that a time-stamped form leaves out is passed as Nothing, or as
    ''' ConversationType.Undefined for the type. Those values become part of the key exactly as if a
    ''' caller had passed them to the seven-argument form.
    ''' </summary>
    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The forms from here down take lower and upper but no timeStamp, and they pass Nothing for
    ''' it. Apart from that they follow the same pattern as the time-stamped group above.
    ''' </summary>
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' MinPickedDuration(agent, skill, language, 0, 30) builds the same key as the upper-only call
    ''' MinPickedDuration(agent, skill, language, 30). Both calls read and fill the same cache
    ''' entry.
    ''' </summary>
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinPickedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinPickedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinPickedDuration(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This method does not interpret Nothing or Undefined filters itself. It hands them unchanged
    ''' to the key, so the selection they stand for comes from getConversationResultData.
    ''' </summary>
    Public Function MinPickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        ' lower and upper go into the key as well as into the histogram call, so the same filters
        ' with a different range are cached separately. Whether two calls hit one entry depends on
        ' how RealtimeAgentConversationStatisticsKey compares keys.
        Dim key = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a cache hit this receives the stored value ByRef from TryGetValue; on a miss it is
        ' filled by the calculation below.
        Dim minPickedDurationResult As TimeSpan

        ' A hit returns the stored value without reading any conversation data. A cached minimum
        ' therefore stays as it was until its entry is replaced or removed, and nothing in this
        ' method removes entries.
        If Not MinPickedDurationResults.TryGetValue(key, minPickedDurationResult) Then
            ' Each element is read through its Value, which carries one ConversationHistogram. The
            ' minimum is taken across those histograms, one per matching element.
            Dim conversationStatisticsForKey = getConversationResultData(key)

            ' The Count guard is needed because Enumerable.Min over an empty sequence of a
            ' non-nullable value type such as TimeSpan throws InvalidOperationException.
            If conversationStatisticsForKey.Count > 0 Then
                ' Each histogram computes its own minimum inside lower..upper, and the smallest of
                ' these wins. For example, per-entry minima of 00:00:12, 00:00:07 and 00:00:20
                ' give 00:00:07, which is then cached under the key.
                minPickedDurationResult = conversationStatisticsForKey.Min(Function(item) item.Value.ConversationHistogram.MinPickedDuration(lower, upper))
            Else
                ' When no entries match, the result is TimeSpan.Zero, and that value is cached
                ' too. A caller receives the same value for an empty selection as for a true zero
                ' minimum.
                minPickedDurationResult = TimeSpan.Zero
            End If

            ' The update delegate ignores the existing value and writes this result. If another
            ' thread stored the same key after this thread's TryGetValue miss, the value computed
            ' last stays in the cache, while each thread still returns its own result.
            MinPickedDurationResults.AddOrUpdate(key, minPickedDurationResult, Function(k, v) minPickedDurationResult)
        End If

        ' The value returned is either the one read from the cache or the one just computed and
        ' stored.
        Return minPickedDurationResult
    End Function

    ' AveragePickedDuration
    Public Function AveragePickedDuration() As TimeSpan
        ' Every AveragePickedDuration overload in this group passes 0 and Integer.MaxValue as the
        ' range, so none of these forms lets a caller choose a range. Filters that a form does not
        ' take become Nothing, or ConversationType.Undefined for the type.
        Return AveragePickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Passing Nothing as timeStamp here produces the same seven arguments as the parameterless
    ''' AveragePickedDuration().
    ''' </summary>
    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' In these time-stamped forms every filter that is not given is passed as Nothing, or as
    ''' Undefined for the type. For example, (timeStamp, agent, type) forwards (timeStamp, agent,
    ''' type, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePickedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The forms from here on pass Nothing as timeStamp. For example, AveragePickedDuration(agent,
    ''' skill) forwards (Nothing, agent, Undefined, skill, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function AveragePickedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The single-filter forms set only the given filter and leave the rest open, timeStamp
    ''' included.
    ''' </summary>
    Public Function AveragePickedDuration(ByVal agent As Struct_Agent) As TimeSpan
        Return AveragePickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Passing ConversationType.Undefined here gives the same arguments as AveragePickedDuration(),
    ''' because Undefined is also the value the other forms use when no type is given.
    ''' </summary>
    Public Function AveragePickedDuration(ByVal conversationType As ConversationType) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePickedDuration(ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' When language is Nothing, this gives the same arguments as AveragePickedDuration(). To pick
    ''' this overload, the argument must be typed as Struct_Language, since a bare Nothing literal
    ''' can match several of the one-argument forms.
    ''' </summary>
    Public Function AveragePickedDuration(ByVal language As Struct_Language) As TimeSpan
        Return AveragePickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

End Class
