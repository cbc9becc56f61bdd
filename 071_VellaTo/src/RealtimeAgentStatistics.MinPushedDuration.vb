' Computes the shortest pushed duration for a chosen slice of realtime agent statistics, and
' provides entry points for the average pushed duration. Every MinPushedDuration overload fills in
' the filters it leaves out and then calls the seven-argument overload, which alone does the work:
' Nothing for time stamp, agent, skill and language, ConversationType.Undefined for the
' conversation type, and 0 for lower. That overload folds all seven arguments into a
' RealtimeAgentConversationStatisticsKey. It answers from the shared MinPushedDurationResults
' cache when it can; otherwise it gathers matching entries through getConversationResultData and
' takes the minimum of their histogram values. Each AveragePushedDuration overload shown likewise
' forwards to a seven-argument form, with the range 0 to Integer.MaxValue.
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' The overloads that take an upper bound but no lower bound fix lower at 0. For example,
    ''' MinPushedDuration(ts, convType, 60) builds the key (ts, Nothing, convType, Nothing, Nothing,
    ''' 0, 60), so it shares a cached result with MinPushedDuration(ts, convType, 0, 60).
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Leaving out the conversation type sends ConversationType.Undefined in its slot.
    ''' MinPushedDuration(ts, skill, 30) and MinPushedDuration(ts, ConversationType.Undefined,
    ''' skill, 30) therefore build equal keys and return the same cached value.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Whatever order the public signature uses, each filter lands in its own fixed slot of the
    ''' full call: time stamp, agent, conversation type, skill, language, lower, upper. The omitted
    ''' ones hold Nothing or Undefined, so reordering parameters here never changes the key layout.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads without an agent pass Nothing in the agent slot. Which agents are then included is
    ''' decided by getConversationResultData, not by these wrappers.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here, the upper-only overloads also drop the time stamp and pass Nothing in its slot. A
    ''' call with a time stamp and one without therefore make different keys and are computed and
    ''' cached apart.
    ''' </summary>
    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' These overloads take no time stamp and no agent, so only the conversation type, skill and
    ''' language filters and the upper bound reach the key.
    ''' </summary>
    Public Function MinPushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' With a single filter, MinPushedDuration(agent, 45) resolves to the key (Nothing, agent,
    ''' Undefined, Nothing, Nothing, 0, 45).
    ''' </summary>
    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinPushedDuration(ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Two Integer arguments match this overload exactly, so MinPushedDuration(10, 90) means lower
    ''' 10 and upper 90, with every other slot at its empty value. Call one of the ConversationType
    ''' overloads with a typed value to filter by conversation type instead.
    ''' </summary>
    Public Function MinPushedDuration(ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads from here up to the seven-argument form take an explicit lower bound and
    ''' forward it unchanged. Both bounds become part of the key and are handed to each histogram,
    ''' so (5, 60) and (0, 60) are computed and cached as separate entries.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The agent and conversation-type overloads with both bounds mirror the upper-only ones above,
    ''' differing only in the lower value passed on.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The agent-first overloads with both bounds again leave the time-stamp slot as Nothing.
    ''' </summary>
    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Without agent or time stamp, the conversation type, skill and language overloads pass both
    ''' bounds straight through.
    ''' </summary>
    Public Function MinPushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The single-filter overloads with both bounds: MinPushedDuration(agent, 5, 45) becomes
    ''' (Nothing, agent, Undefined, Nothing, Nothing, 5, 45).
    ''' </summary>
    Public Function MinPushedDuration(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinPushedDuration(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return MinPushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The only MinPushedDuration overload with logic; every other overload in this class reaches
    ''' it. Inside its body, ConversationType is the parameter passed on to the key. Because the
    ''' function's own name is also its implicit return variable, the assignments below set the
    ''' result directly rather than calling the method again.
    ''' </summary>
    Public Function MinPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        ' All seven arguments, including both bounds, go into the key. Two calls share a cached
        ' result only when their keys are equal under the key type's own equality.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' TryGetValue writes straight into the implicit return variable, so a cache hit returns
        ' the stored value without running the code below. A hit gives the value as it was when
        ' stored; this method never checks or refreshes it.
        If Not MinPushedDurationResults.TryGetValue(key, MinPushedDuration) Then
            ' This is reached only on a cache miss. The same key both selects the conversation
            ' data here and stores the result below, so a cached value always matches the filters
            ' it was computed with.
            Dim conversationResultData = getConversationResultData(key)
            ' Enumerable.Min over an empty sequence of TimeSpan values throws
            ' InvalidOperationException, which is why the count is checked first. Each histogram
            ' is asked with the same lower and upper values that are in the key.
            If conversationResultData.Count > 0 Then
                ' The shortest pushed duration across the selected pairs. For example, values of
                ' 00:00:12, 00:00:05 and 00:00:30 give 00:00:05.
                MinPushedDuration = conversationResultData.Min(Function(pair) pair.Value.ConversationHistogram.MinPushedDuration(lower, upper))
            Else
                ' When no data matches, the result is zero, and it is cached like any other
                ' result. Later callers with this key get TimeSpan.Zero from the cache and cannot
                ' tell an empty selection from a true minimum of zero.
                MinPushedDuration = TimeSpan.Zero
            End If
            ' If the key is already present, for example because another caller stored it after
            ' the miss above, the update delegate ignores oldValue and stores the value just
            ' computed. The lambda captures the return variable, so the stored value and the
            ' returned value are the same.
            MinPushedDurationResults.AddOrUpdate(key, MinPushedDuration, Function(innerKey, oldValue) MinPushedDuration)
        End If

    End Function

    ''' <summary>
    ''' The AveragePushedDuration overloads pass 0 and Integer.MaxValue as the bounds, the widest
    ''' non-negative Integer range. MinPushedDuration instead always needs the caller to supply
    ''' upper. With no arguments, every filter slot takes its empty value.
    ''' </summary>
    Public Function AveragePushedDuration() As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With only a time stamp, the call becomes (timeStamp, Nothing, Undefined, Nothing, Nothing,
    ''' 0, Integer.MaxValue).
    ''' </summary>
    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp and agent are kept in their slots; conversation type, skill and language fall
    ''' back to Undefined and Nothing.
    ''' </summary>
    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Struct_Agent, Struct_Skill, Struct_Language and ConversationType are distinct parameter
    ''' types. The compiler therefore chooses among these two-argument overloads by the type of the
    ''' second argument alone.
    ''' </summary>
    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The three-argument forms combine the time stamp with two filters; the third filter stays at
    ''' its empty value, and the range stays at 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the language is left out here, so it goes to the full call as Nothing, next to the
    ''' given agent, conversation type and skill.
    ''' </summary>
    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Without an agent, the agent slot is Nothing while the time stamp, conversation type and
    ''' skill are passed through in their fixed positions.
    ''' </summary>
    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload carries a time stamp and three filters but no agent. Conversation type, skill
    ''' and language reach the full call in their fixed slots, with the default range from 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

End Class
