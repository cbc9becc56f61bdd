' Answers queries for the largest and smallest presented counts, filtered by any mix of time
' stamp, agent, conversation type, skill and language, plus a lower and an upper bound. Each
' overload except the seven-argument MaxPresented supplies Nothing for the filters it does not
' take, or ConversationType.Undefined for the conversation type. It then forwards to a
' seven-argument form with parameters in the order timeStamp, agent, conversationType, skill,
' language, lower, upper. The seven-argument MaxPresented first checks MaxPresentedResults. On a
' miss it fetches entries through GetConversationResultData, takes the largest per-entry
' MaxTotalPresented(lower, upper) and stores that under the same key. MinPresented overloads that
' omit the bounds use 0 and Integer.MaxValue, while every MaxPresented overload requires both
' bounds from the caller.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "MaxPresented"
    ''' <summary>
    ''' Filters by conversation type and language only, passing Nothing for time stamp, agent and
    ''' skill. The bounds go through unchanged, so MaxPresented(ct, lang, 0, 10) reaches the core as
    ''' (Nothing, Nothing, ct, Nothing, lang, 0, 10).
    ''' </summary>
    Public Function MaxPresented(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPresented(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Same as the previous overload with a skill filter added in the fourth slot. Time stamp and
    ''' agent stay Nothing.
    ''' </summary>
    Public Function MaxPresented(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPresented(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' With no conversation type argument, ConversationType.Undefined is passed in its place. Every
    ''' overload in this file uses that value whenever the conversation type is omitted.
    ''' </summary>
    Public Function MaxPresented(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPresented(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent-only query: every other filter is Nothing or Undefined, so the key differs between
    ''' calls only by agent and by the bound range.
    ''' </summary>
    Public Function MaxPresented(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxPresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type alone with an explicit range, for example (ct, 1, 5) forwards (Nothing,
    ''' Nothing, ct, Nothing, Nothing, 1, 5).
    ''' </summary>
    Public Function MaxPresented(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxPresented(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill alone with an explicit range. Agent, time stamp and language are passed as Nothing.
    ''' </summary>
    Public Function MaxPresented(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxPresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language alone with an explicit range. It produces a different key from the skill-only
    ''' overload because the value lands in the language slot.
    ''' </summary>
    Public Function MaxPresented(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the only MaxPresented form that does work; all the others forward here. Results are
    ''' memoised per key in MaxPresentedResults, so a repeat call with an equal key returns the
    ''' stored number without calling GetConversationResultData or scanning histograms again.
    ''' Nothing in this method refreshes a stored value, so the first result computed for a key is
    ''' what later calls get back.
    ''' </summary>
    Public Function MaxPresented(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Filled by TryGetValue on a hit, otherwise by the aggregate or the zero branch below.
        ' Every path assigns it before the return.
        Dim tMax As Integer
        ' All seven arguments go into the key, including lower and upper. So the same filters with
        ' a different range, for example 0 to 10 versus 0 to 20, are looked up and cached as
        ' separate entries, subject to the key type's own equality.
        Dim conversationKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' The lookup comes first so the fetch and the per-entry histogram scans run only on a
        ' miss.
        If Not Me.MaxPresentedResults.TryGetValue(conversationKey, tMax) Then
            ' Only reached on a cache miss. The same key object used for the lookup is handed to
            ' the data fetch, so the filters and range used for caching and for computing match
            ' exactly.
            Dim tResultData = GetConversationResultData(conversationKey)
            ' The count check is needed because Aggregate ... Into Max over an empty sequence of
            ' Integer throws InvalidOperationException instead of returning a value. Without this
            ' guard, a filter that matches nothing would raise an exception instead of yielding 0.
            If tResultData.Count > 0 Then
                ' This is the largest single per-entry maximum among the returned entries, not a
                ' total across them. For example, entries with 3, 7 and 5 give 7.
                tMax = Aggregate tempConversationResultData In tResultData Into Max(tempConversationResultData.Value.ConversationHistogram.MaxTotalPresented(lower, upper))
            Else
                ' No matching entries yields 0, and that 0 is cached exactly like a real maximum.
                ' A caller cannot tell "nothing matched" from "entries matched and their largest
                ' presented count was 0".
                tMax = 0
            End If
            ' AddOrUpdate is given an update function that returns tMax. So the value is stored
            ' whether or not another caller added the same key between the TryGetValue miss and
            ' this line, and in that case the later writer's value replaces the earlier one.
            Me.MaxPresentedResults.AddOrUpdate(conversationKey, tMax, Function(key, value) tMax)
        End If
        ' Returns the cached value on a hit, or on a miss the freshly computed maximum or 0.
        Return tMax
    End Function
#End Region 'MaxPresented

#Region "MinPresented"
    ''' <summary>
    ''' Widest query: no filters and the range 0 to Integer.MaxValue. Like every MinPresented
    ''' overload in this file, it only forwards to the seven-argument MinPresented and computes
    ''' nothing itself.
    ''' </summary>
    Public Function MinPresented() As Integer
        Return Me.MinPresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This run of overloads takes a time stamp first and some filters but no bounds, so lower
    ''' becomes 0 and upper becomes Integer.MaxValue. For example, MinPresented(ts, agent) forwards
    ''' (ts, agent, Undefined, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp) As Integer
        Return Me.MinPresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return Me.MinPresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and conversation type: the remaining filters go as Nothing and the default range
    ''' is applied.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return Me.MinPresented(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return Me.MinPresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return Me.MinPresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent and conversation type under one time stamp. Skill and language are Nothing.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Me.MinPresented(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Me.MinPresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, skill and language without a conversation type. The type slot gets
    ''' ConversationType.Undefined while skill and language keep their own positions.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinPresented(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return Me.MinPresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Me.MinPresented(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Me.MinPresented(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Conversation type with skill under a time stamp; the agent is Nothing, so no agent filter is
    ''' passed.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Me.MinPresented(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinPresented(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Me.MinPresented(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language under a time stamp, with no agent and Undefined for the conversation
    ''' type.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinPresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Same no-bounds pattern without a time stamp: timeStamp is passed as Nothing together with
    ''' any other omitted filter, and the range stays 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinPresented(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Me.MinPresented(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Me.MinPresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(agent As Struct_Agent, language As Struct_Language) As Integer
        Return Me.MinPresented(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent with skill and language; the conversation type becomes Undefined.
    ''' </summary>
    Public Function MinPresented(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinPresented(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Me.MinPresented(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Me.MinPresented(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The fullest unbounded form. Only the time stamp is Nothing, and the default range is still
    ''' applied.
    ''' </summary>
    Public Function MinPresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinPresented(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation-type-led forms with neither agent nor time stamp, using the default range.
    ''' </summary>
    Public Function MinPresented(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Me.MinPresented(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(conversationType As ConversationType, language As Struct_Language) As Integer
        Return Me.MinPresented(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinPresented(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language only. Every other filter is Nothing or Undefined.
    ''' </summary>
    Public Function MinPresented(skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinPresented(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter forms with the default range 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinPresented(agent As Struct_Agent) As Integer
        Return Me.MinPresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(conversationType As ConversationType) As Integer
        Return Me.MinPresented(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(skill As Struct_Skill) As Integer
        Return Me.MinPresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPresented(language As Struct_Language) As Integer
        Return Me.MinPresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here the overloads take an explicit upper bound but no lower bound, and lower is fixed
    ''' at 0. MinPresented(50) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 50).
    ''' </summary>
    Public Function MinPresented(upper As Integer) As Integer
        Return Me.MinPresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp plus an upper bound; the other filters are Nothing or Undefined.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent and conversation type under a time stamp, capped by upper. Skill and language are
    ''' Nothing.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language with an upper bound. The conversation type becomes Undefined and
    ''' lower stays 0.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Conversation type with skill under a time stamp, capped by upper, with no agent filter.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language under a time stamp with an upper bound only.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent-led forms with an upper bound and no time stamp. timeStamp is Nothing and lower is 0,
    ''' so MinPresented(agent, ct, 30) forwards (Nothing, agent, ct, Nothing, Nothing, 0, 30).
    ''' </summary>
    Public Function MinPresented(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPresented(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinPresented(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language capped by upper; the conversation type is Undefined.
    ''' </summary>
    Public Function MinPresented(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MinPresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPresented(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' The fullest upper-only form. Only the time stamp is Nothing and lower is 0.
    ''' </summary>
    Public Function MinPresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation-type-led forms with an upper bound, with agent and time stamp omitted.
    ''' </summary>
    Public Function MinPresented(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPresented(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinPresented(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with an upper bound only.
    ''' </summary>
    Public Function MinPresented(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Single-filter forms with an upper bound; lower is always 0 here.
    ''' </summary>
    Public Function MinPresented(agent As Struct_Agent, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPresented(conversationType As ConversationType, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPresented(skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinPresented(language As Struct_Language, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here both bounds are supplied and forwarded unchanged. MinPresented(5, 20) forwards
    ''' (Nothing, Nothing, Undefined, Nothing, Nothing, 5, 20).
    ''' </summary>
    Public Function MinPresented(lower As Integer, upper As Integer) As Integer
        Return Me.MinPresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp with both bounds; every filter not taken is Nothing or Undefined.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent and conversation type under a time stamp with both bounds. Skill and language are
    ''' Nothing.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language with both bounds; the conversation type becomes Undefined.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The fullest bounded form except language, which is passed as Nothing. A query that also
    ''' needs a language filter calls the seven-argument MinPresented directly.
    ''' </summary>
    Public Function MinPresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Me.MinPresented(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
#End Region 'MinPresented   

End Class
