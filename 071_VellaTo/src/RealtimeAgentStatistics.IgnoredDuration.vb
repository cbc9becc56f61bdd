' Totals the ignored duration of conversation data selected by an optional time stamp, agent,
' conversation type, skill and language, together with an integer lower and upper bound, and
' caches each total. Every IgnoredDuration overload only fills in the arguments it lacks and
' forwards to the seven-argument IgnoredDuration. That method builds a
' RealtimeAgentConversationStatisticsKey and looks it up in the shared IgnoredDurationResults
' dictionary. On a miss it fetches matching entries through getConversationResultData and sums
' their histogram values, so the work for a key is done once, on its first request. The
' MaxIgnoredDuration overloads forward in the same way to the seven-argument MaxIgnoredDuration,
' always with the range fixed at 0 to Int32.MaxValue.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' The upper-only overloads, from here through the one taking just a language, pin lower to 0.
    ''' Any filter they do not take is passed as Nothing, and a missing conversation type as
    ''' ConversationType.Undefined. For example, IgnoredDuration(ts, agent, language, 60) forwards
    ''' (ts, agent, Undefined, Nothing, language, 0, 60), so it builds its cache key from exactly
    ''' the values a caller of the seven-argument form would pass.
    ''' </summary>
    Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The conversation type given here goes through unchanged while language stays Nothing, so the
    ''' key differs from the language variant below even for the same agent and time stamp.
    ''' </summary>
    Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Without an agent argument the agent slot is Nothing, so the key carries no agent and
    ''' getConversationResultData receives an agent-less key.
    ''' </summary>
    Overloads Function IgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here on the overloads take no time stamp, so the time stamp slot of the key is Nothing
    ''' as well.
    ''' </summary>
    Overloads Function IgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Overloads Function IgnoredDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Overloads Function IgnoredDuration(agent As Struct_Agent, language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Overloads Function IgnoredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Overloads Function IgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Overloads Function IgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Overloads Function IgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads starting with conversationType leave both the time stamp and the agent as Nothing.
    ''' </summary>
    Overloads Function IgnoredDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Overloads Function IgnoredDuration(conversationType As ConversationType, language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Overloads Function IgnoredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Overloads Function IgnoredDuration(skill As Struct_Skill, language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is one of four single-filter forms (agent, conversation type, skill, language). Each
    ''' leaves the other four slots Nothing or Undefined and lower at 0.
    ''' </summary>
    Overloads Function IgnoredDuration(agent As Struct_Agent, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Overloads Function IgnoredDuration(conversationType As ConversationType, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Overloads Function IgnoredDuration(skill As Struct_Skill, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Overloads Function IgnoredDuration(language As Struct_Language, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With only bounds given, all five filters are left unset, so the total spans whatever
    ''' getConversationResultData returns for a key without filters, limited to the lower..upper
    ''' range.
    ''' </summary>
    Overloads Function IgnoredDuration(lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads that take both bounds pass lower through unchanged instead of forcing 0. A
    ''' caller can therefore ask for, say, 30 to 120, and that request is cached separately from 0
    ''' to 120.
    ''' </summary>
    Overloads Function IgnoredDuration(timeStamp As TimeStamp, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The time stamp and agent are set here. Conversation type defaults to Undefined, and skill
    ''' and language to Nothing.
    ''' </summary>
    Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only skill and language are left unset in this form.
    ''' </summary>
    Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This is the one two-bound time-stamped form that fills every filter except conversation
    ''' type, which stays Undefined.
    ''' </summary>
    Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The time stamp, agent, type and skill are all given, so only language stays Nothing in the
    ''' key.
    ''' </summary>
    Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Overloads Function IgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The untimed two-bound forms start here. Each mirrors a time-stamped form above, with Nothing
    ''' in the time stamp slot.
    ''' </summary>
    Overloads Function IgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Overloads Function IgnoredDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Overloads Function IgnoredDuration(agent As Struct_Agent, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Overloads Function IgnoredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Overloads Function IgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Overloads Function IgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All four filters except the time stamp are fixed here. It is the closest two-bound form to
    ''' the seven-argument call.
    ''' </summary>
    Overloads Function IgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Overloads Function IgnoredDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Overloads Function IgnoredDuration(conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Overloads Function IgnoredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Overloads Function IgnoredDuration(skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The single-filter two-bound forms close out the convenience overloads. Each sets one filter
    ''' plus both bounds.
    ''' </summary>
    Overloads Function IgnoredDuration(agent As Struct_Agent, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Overloads Function IgnoredDuration(conversationType As ConversationType, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Overloads Function IgnoredDuration(skill As Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The language filter alone is set here. The agent, skill and time stamp stay Nothing and the
    ''' type stays Undefined.
    ''' </summary>
    Overloads Function IgnoredDuration(language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return Me.IgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All overloads end here. The method returns the summed ignored duration of every conversation
    ''' entry matching the filters, restricted by lower and upper, and stores it in
    ''' IgnoredDurationResults so that a later call building the same key can skip the computation.
    ''' </summary>
    Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        ' All seven arguments, including both bounds, go into the key. Two requests that differ
        ' only in lower or upper therefore never share a cached total.
        Dim _realtimeAgentConversationStatisticsKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim _timespan As TimeSpan
        ' A hit returns the stored TimeSpan directly, without calling getConversationResultData or
        ' touching any histogram.
        If Not IgnoredDurationResults.TryGetValue(_realtimeAgentConversationStatisticsKey, _timespan) Then
            ' The key built above also serves as the filter for fetching the conversation result
            ' entries. Each entry's Value supplies the ConversationHistogram read below.
            Dim _conversationResultData = Me.getConversationResultData(_realtimeAgentConversationStatisticsKey)
            ' An empty result set gives TimeSpan.Zero rather than a sum. That zero is still
            ' cached, so a later call with the same key stays at zero until the dictionary entry
            ' changes.
            If _conversationResultData.Count > 0 Then
                ' Each histogram reports its own ignored duration for the same lower..upper
                ' bounds, and their Ticks are added as Int64. For example, entries of 30 s and 45
                ' s give 300,000,000 + 450,000,000 = 750,000,000 ticks, which is 75 s. A total
                ' beyond Int64 range makes Sum throw OverflowException before anything is cached.
                _timespan = New TimeSpan(_conversationResultData.Sum(Function(a) a.Value.ConversationHistogram.IgnoredDuration(lower, upper).Ticks))
            Else
                ' The zero total for the empty case is set here.
                _timespan = TimeSpan.Zero
            End If
            ' The update delegate ignores the existing value and returns the freshly computed
            ' total. If two threads miss on the same key at the same time, both compute, the later
            ' write stays in the dictionary, and each caller returns its own result.
            Me.IgnoredDurationResults.AddOrUpdate(_realtimeAgentConversationStatisticsKey, _timespan, Function(a, b) _timespan)
        End If
        ' Whether it came from the cache or was just computed, the value returned is the one held
        ' in _timespan.
        Return _timespan
    End Function
    ''' <summary>
    ''' With no arguments, every filter is unset and the range spans 0 to Int32.MaxValue. That is
    ''' the widest request these overloads can make.
    ''' </summary>
    Function MaxIgnoredDuration() As TimeSpan
        Return Me.MaxIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' None of the MaxIgnoredDuration overloads takes bounds. Each forwards lower 0 and upper
    ''' Int32.MaxValue, so callers cannot narrow the range through these forms.
    ''' </summary>
    Function MaxIgnoredDuration(timeStamp As TimeStamp) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp and agent are fixed here, with conversation type Undefined and skill and
    ''' language Nothing.
    ''' </summary>
    Function MaxIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Function MaxIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Function MaxIgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp and language are set while the agent and skill stay Nothing.
    ''' </summary>
    Function MaxIgnoredDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The agent and conversation type are both passed on, leaving skill and language unset.
    ''' </summary>
    Function MaxIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Function MaxIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except conversation type is supplied here, and that slot is passed as Undefined.
    ''' </summary>
    Function MaxIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Function MaxIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    Function MaxIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Function MaxIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Without an agent, this form fixes the time stamp, type and skill, while the agent and
    ''' language stay Nothing.
    ''' </summary>
    Function MaxIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Function MaxIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    Function MaxIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Function MaxIgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return Me.MaxIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The untimed MaxIgnoredDuration forms start here, passing Nothing in the time stamp slot
    ''' together with the full 0 to Int32.MaxValue range.
    ''' </summary>
    Function MaxIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return Me.MaxIgnoredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Function MaxIgnoredDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return Me.MaxIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Function MaxIgnoredDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return Me.MaxIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The agent, skill and language are set here. The time stamp is Nothing and conversation type
    ''' is Undefined.
    ''' </summary>
    Function MaxIgnoredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return Me.MaxIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

End Class
