' Answers maximum and minimum quick-picked queries over realtime conversation statistics, filtered
' by any mix of time stamp, agent, conversation type, skill and language, plus a lower/upper
' range. Every public MaxQuickPicked overload fills the filters it does not take with Nothing or
' ConversationType.Undefined, and uses a lower bound of 0 where none is given. Each then delegates
' to the seven-argument MaxQuickPicked, the only member here with real logic. That method turns
' its arguments into a RealtimeAgentConversationStatisticsKey and checks the shared
' MaxQuickPickedResults cache; only on a miss does it ask getConversationResultData for matching
' entries and take the largest MaxTotalQuickPicked of their histograms. The MinQuickPicked
' overloads forward the same way into a seven-argument MinQuickPicked, always with the range 0 to
' Integer.MaxValue.
Partial Public Class RealtimeAgentStatistics

#Region "Container"


#End Region

#Region "MaxQuickPicked"

    ''' <summary>
    ''' The overloads from here down to MaxQuickPicked(lower, upper) take only an upper bound and
    ''' pass 0 as lower. So MaxQuickPicked(t, a, s, 50) reaches the core as (t, a, Undefined, s,
    ''' Nothing, 0, 50). The result is the same as calling the explicit form MaxQuickPicked(t, a, s,
    ''' 0, 50).
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' Skill and language travel to the core's fourth and fifth filter slots in that order.
    ''' Conversation type stays Undefined because this form does not take one.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function
    ''' <summary>
    ''' The language-only companion of the two overloads above leaves the skill slot Nothing. This
    ''' keeps the same time stamp and agent handling.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' The caller's conversationType replaces the Undefined default used above and is forwarded
    ''' untouched. Passing ConversationType.Undefined explicitly therefore produces exactly the same
    ''' core arguments, and so the same cached result, as MaxQuickPicked(timeStamp, agent, skill,
    ''' upper).
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, agent, conversationType, skill, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' Same as the previous overload with language in place of skill. The skill slot is sent as
    ''' Nothing.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, agent, conversationType, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' From here the agent slot is Nothing while timeStamp is still passed through. This lasts up
    ''' to the overloads that start with an agent.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function
    Public Function MaxQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, Nothing, conversationType, skill, language, 0, upper)

    End Function
    Public Function MaxQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' Conversation type is fixed at Undefined here, so only time stamp, skill and language narrow
    ''' the key besides the range 0 to upper.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function
    ''' <summary>
    ''' Overloads from here drop the time stamp and send Nothing in its place. Calls with identical
    ''' arguments build identical keys, so the first value computed for a filter set is what later
    ''' calls get back from MaxQuickPickedResults.
    ''' </summary>
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, conversationType, skill, Nothing, 0, upper)

    End Function
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, conversationType, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' This is the widest upper-only form without a time stamp: every filter except timeStamp is
    ''' caller-supplied, and lower is still forced to 0.
    ''' </summary>
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, conversationType, skill, language, 0, upper)

    End Function
    ''' <summary>
    ''' The overloads from here down to MaxQuickPicked(lower, upper) have no agent either. Agent and
    ''' timeStamp are both Nothing, and only conversation type, skill and language remain as
    ''' filters.
    ''' </summary>
    Public Function MaxQuickPicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function
    Public Function MaxQuickPicked(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, conversationType, Nothing, language, 0, upper)

    End Function
    Public Function MaxQuickPicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, conversationType, skill, language, 0, upper)

    End Function
    Public Function MaxQuickPicked(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function
    ''' <summary>
    ''' A single-filter form: only the agent narrows the query. The conversation type is Undefined,
    ''' and skill, language and time stamp are all Nothing.
    ''' </summary>
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' A conversation-type-only form. With a ConversationType argument this overload is chosen over
    ''' MaxQuickPicked(lower, upper), because the enum value matches exactly here.
    ''' </summary>
    Public Function MaxQuickPicked(conversationType As ConversationType, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function
    Public Function MaxQuickPicked(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function
    Public Function MaxQuickPicked(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' With two Integer arguments the call binds here rather than to
    ''' MaxQuickPicked(conversationType, upper), because Integer is an exact match for lower. Every
    ''' filter is left at its default, so MaxQuickPicked(5, 20) takes the largest
    ''' MaxTotalQuickPicked(5, 20) over every entry getConversationResultData returns for that
    ''' all-default key.
    ''' </summary>
    Public Function MaxQuickPicked(lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' The overloads from here mirror the upper-only forms above but pass the caller's lower bound
    ''' through. Giving lower = 0 yields the same core arguments as the matching upper-only
    ''' overload.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' Only the agent is added to the time stamp here. Conversation type stays Undefined and skill
    ''' and language are Nothing, with the caller's own range.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' Conversation type and the range are the only filters besides the time stamp. This form
    ''' differs from MaxQuickPicked(timeStamp, conversationType, skill, upper) only by the Integer
    ''' in the third position.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function
    Public Function MaxQuickPicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function
    Public Function MaxQuickPicked(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' Time stamp, agent, skill and language are all fixed. Conversation type is the only slot
    ''' defaulted, to Undefined.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' This sets every filter but language. The seven-argument form remains the only way to fix all
    ''' five filters together with a time stamp.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

    End Function
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, agent, conversationType, Nothing, language, lower, upper)

    End Function
    Public Function MaxQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' Without an agent this is the widest time-stamped form, passing conversation type, skill,
    ''' language and both bounds.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)

    End Function
    Public Function MaxQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

    End Function
    Public Function MaxQuickPicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function
    ''' <summary>
    ''' Time-stamp-free forms with explicit bounds start here; timeStamp is sent as Nothing. The
    ''' pattern is the same as in the upper-only group.
    ''' </summary>
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)

    End Function
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, conversationType, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' Every filter except the time stamp is supplied, together with the caller's range.
    ''' </summary>
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, conversationType, skill, language, lower, upper)

    End Function
    ''' <summary>
    ''' Agent and timeStamp are both Nothing from here on. Only conversation type, skill and
    ''' language can narrow the key.
    ''' </summary>
    Public Function MaxQuickPicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function
    Public Function MaxQuickPicked(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

    End Function
    Public Function MaxQuickPicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, conversationType, skill, language, lower, upper)

    End Function
    Public Function MaxQuickPicked(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function
    ''' <summary>
    ''' MaxQuickPicked(agent, 3, 9) binds here rather than to MaxQuickPicked(agent,
    ''' conversationType, upper), because both Integer arguments match lower and upper exactly. Pass
    ''' an enum value to reach the other overload.
    ''' </summary>
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    Public Function MaxQuickPicked(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function
    Public Function MaxQuickPicked(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function
    Public Function MaxQuickPicked(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return MaxQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' This is the single computing overload; every other MaxQuickPicked funnels into it. It caches
    ''' one Integer per key in MaxQuickPickedResults. A value found there is returned as is: this
    ''' method never recomputes a cached entry. For example, if getConversationResultData yields
    ''' three entries whose histograms report MaxTotalQuickPicked(0, 10) as 4, 7 and 2, the result
    ''' is 7. That 7 is stored under the key, and an identical later call returns it without
    ''' touching the data.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        ' All seven arguments, both bounds included, go into the key constructor. The same key
        ' object drives both the cache lookup and the data fetch, so they always refer to the same
        ' filter set.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' This starts at 0. TryGetValue overwrites it with the cached value on a hit, and on a
        ' miss it is assigned in both branches below before use.
        Dim maxQuickPickedValue As Integer

        ' Only on a cache miss is the underlying data read; on a hit the method goes straight to
        ' the return with the cached value.
        If Not MaxQuickPickedResults.TryGetValue(key, maxQuickPickedValue) Then

            'get Dictionary (including lower/upper filters)
            Dim conversationResultData = getConversationResultData(key)

            ' The Count check is needed because Enumerable.Max throws InvalidOperationException on
            ' an empty sequence.
            If conversationResultData.Count > 0 Then
                ' Each entry's histogram computes its own maximum within lower..upper, and the
                ' largest of those per-entry maxima becomes the result. The bounds are applied
                ' both here and, per the comment above, when the data is fetched.
                maxQuickPickedValue = conversationResultData.Max(Function(x) x.Value.ConversationHistogram.MaxTotalQuickPicked(lower, upper))
            Else
                ' No matching entries yields 0 rather than an exception. This 0 is cached like any
                ' real result, so it keeps being returned for this key.
                maxQuickPickedValue = 0
            End If

            ' AddOrUpdate is used instead of a plain add because another caller may have stored
            ' the same key after the miss. In that case the update function overwrites the entry
            ' with this call's value.
            MaxQuickPickedResults.AddOrUpdate(key, maxQuickPickedValue, Function(t, u) maxQuickPickedValue)

        End If

        ' The value returned is the local one, so a concurrent write to the cache after
        ' AddOrUpdate cannot change what this call returns.
        Return maxQuickPickedValue

    End Function

#End Region

#Region "MinQuickPicked"

    ''' <summary>
    ''' With no arguments every filter is at its default and the range is 0 to Integer.MaxValue.
    ''' Unlike MaxQuickPicked, none of these overloads accept a lower or upper bound from the
    ''' caller.
    ''' </summary>
    Public Function MinQuickPicked() As Integer

        Return MinQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' Only the time stamp is supplied; agent, skill and language are Nothing and conversation type
    ''' is Undefined, over the full Integer range.
    ''' </summary>
    Public Function MinQuickPicked(timeStamp As TimeStamp) As Integer

        Return MinQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' Time stamp and agent are set. Integer.MaxValue stands in for the upper bound in every
    ''' overload of this region.
    ''' </summary>
    Public Function MinQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As Integer

        Return MinQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType) As Integer

        Return MinQuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' Only the skill is added to the time stamp; every other filter keeps its default.
    ''' </summary>
    Public Function MinQuickPicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer

        Return MinQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinQuickPicked(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer

        Return MinQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' The Min overloads follow the same slot order as the Max ones: time stamp, agent,
    ''' conversation type, skill, language.
    ''' </summary>
    Public Function MinQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer

        Return MinQuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer

        Return MinQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' Every filter except conversation type is supplied, and conversation type is forwarded as
    ''' Undefined.
    ''' </summary>
    Public Function MinQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer

        Return MinQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function
    Public Function MinQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer

        Return MinQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' Time stamp, agent, conversation type and skill are set. The language slot receives Nothing.
    ''' </summary>
    Public Function MinQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer

        Return MinQuickPicked(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer

        Return MinQuickPicked(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' From here the agent slot is Nothing while the time stamp is still passed through.
    ''' </summary>
    Public Function MinQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer

        Return MinQuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' This is the widest time-stamped Min form without an agent: conversation type, skill and
    ''' language are all supplied.
    ''' </summary>
    Public Function MinQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer

        Return MinQuickPicked(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function
    Public Function MinQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer

        Return MinQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' Conversation type is fixed at Undefined; only time stamp, skill and language narrow the
    ''' query.
    ''' </summary>
    Public Function MinQuickPicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer

        Return MinQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' Time-stamp-free Min forms start here; timeStamp is sent as Nothing and the agent is always
    ''' supplied.
    ''' </summary>
    Public Function MinQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer

        Return MinQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' The agent is combined with a skill while conversation type stays Undefined.
    ''' </summary>
    Public Function MinQuickPicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer

        Return MinQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinQuickPicked(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer

        Return MinQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' Agent, skill and language are set, and the range is again 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinQuickPicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer

        Return MinQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' The last Min form, like the others in this region, offers no way to narrow the range;
    ''' callers needing bounds must use the seven-argument MinQuickPicked directly.
    ''' </summary>
    Public Function MinQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer

        Return MinQuickPicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

#End Region

End Class
