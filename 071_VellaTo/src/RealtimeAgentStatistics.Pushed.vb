' Answers pushed-conversation counts from realtime agent statistics. Callers can filter by any mix
' of time stamp, agent, conversation type, skill and language, and bound the count with a
' lower/upper pair. Every Pushed overload forwards to the seven-argument Pushed, filling each
' omitted filter with Nothing or ConversationType.Undefined and an omitted lower bound with 0.
' That method builds a RealtimeAgentConversationStatisticsKey from all seven arguments and returns
' the value PushedResults already holds for it. On a miss it sums TotalPushed(lower, upper) over
' the items getConversationResultData returns for the key, then stores that sum. The MaxPushed
' overloads likewise forward to a seven-argument MaxPushed, with the bounds defaulting to 0
' through Integer.MaxValue.
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Members - Statistics for dispatching"

#End Region

#Region "Methods - Statistics for dispatching"

    ''' <summary>
    ''' Overloads that take only an upper bound fix the lower bound at 0. For example, Pushed(ts,
    ''' type, skill, lang, 5) is exactly Pushed(ts, Nothing, type, skill, lang, 0, 5), so both calls
    ''' build an equal key and share one cached entry in PushedResults.
    ''' </summary>
    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

        ' The agent slot gets Nothing, so the key is built without an agent and the selection is
        ' not narrowed to one agent.
        Return Pushed(timeStamp, Nothing, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' The skill slot is filled with Nothing, leaving the time stamp, conversation type and
    ''' language as the filters.
    ''' </summary>
    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' An omitted conversation type is passed as ConversationType.Undefined rather than Nothing.
    ''' This is the value every overload without a conversation type uses, so such calls agree on
    ''' that part of the key.
    ''' </summary>
    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' From here the agent-based overloads pass Nothing for the time stamp. A query for an agent
    ''' alone therefore builds a different key from one that also names a time stamp, and the two
    ''' are cached separately.
    ''' </summary>
    Public Function Pushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Skill is the only extra filter besides the agent. Conversation type falls back to Undefined
    ''' and language to Nothing.
    ''' </summary>
    Public Function Pushed(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    Public Function Pushed(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Agent, skill and language are filtered here while the conversation type stays Undefined. The
    ''' pushed count is taken over 0 through upper.
    ''' </summary>
    Public Function Pushed(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    Public Function Pushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    Public Function Pushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' This is the most specific agent overload without a time stamp. Every filter except the time
    ''' stamp is passed through unchanged.
    ''' </summary>
    Public Function Pushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' The overloads from here name no agent. Both timeStamp and agent go in as Nothing, so the key
    ''' describes all agents matching the remaining filters.
    ''' </summary>
    Public Function Pushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    Public Function Pushed(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    Public Function Pushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Skill and language are the only filters. Conversation type is Undefined, and time stamp and
    ''' agent are Nothing.
    ''' </summary>
    Public Function Pushed(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Struct_Agent and Integer are distinct parameter types, so Pushed(agent, n) binds here with n
    ''' as the upper bound. Pushed(a, b) with two integers binds to the bounds overload instead.
    ''' </summary>
    Public Function Pushed(ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' A conversation type alone becomes the filter. Every other slot takes its default, with 0 as
    ''' the lower bound.
    ''' </summary>
    Public Function Pushed(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    Public Function Pushed(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    Public Function Pushed(ByVal language As Struct_Language, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' This is the only overload with no filter at all, and it takes both bounds. No overload takes
    ''' an upper bound alone, so a caller wanting 0 through n writes Pushed(0, n). That call builds
    ''' the same key as any other overload that defaults everything to 0 through n.
    ''' </summary>
    Public Function Pushed(ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' The overloads from here take an explicit lower bound instead of assuming 0. Each forwards
    ''' its lower and upper unchanged, so the bounds appear in the key exactly as given.
    ''' </summary>
    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp and agent are filtered with both bounds given. Conversation type is Undefined,
    ''' and skill and language are Nothing.
    ''' </summary>
    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Conversation type is added to the time-stamp-and-agent filter. Skill and language stay
    ''' Nothing.
    ''' </summary>
    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' All filters except the conversation type are supplied, and that slot gets
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Language is the only filter left at Nothing, with the bounds passed through.
    ''' </summary>
    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, agent, conversationType, Nothing, language, lower, upper)

    End Function

    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' This overload omits only the agent. Note the argument order: timeStamp, conversationType,
    ''' skill, language, lower, upper.
    ''' </summary>
    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, Nothing, conversationType, skill, language, lower, upper)

    End Function

    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' The agent overloads with explicit bounds begin here. They pass Nothing for the time stamp in
    ''' the same way as the upper-only agent overloads above.
    ''' </summary>
    Public Function Pushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function Pushed(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function Pushed(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    Public Function Pushed(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    Public Function Pushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function Pushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' This forwards every argument except the time stamp, which goes in as Nothing.
    ''' </summary>
    Public Function Pushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' The remaining overloads name neither a time stamp nor an agent, and they differ only in
    ''' which of conversation type, skill and language they pass.
    ''' </summary>
    Public Function Pushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function Pushed(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    Public Function Pushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, conversationType, skill, language, lower, upper)

    End Function

    Public Function Pushed(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' This is the agent-only filter with explicit bounds. With lower 0 it builds the same key as
    ''' Pushed(agent, upper).
    ''' </summary>
    Public Function Pushed(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    Public Function Pushed(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function Pushed(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' This is the last forwarding overload of Pushed. Language is the sole filter, and lower and
    ''' upper are passed through.
    ''' </summary>
    Public Function Pushed(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return Pushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Every Pushed overload ends here. All seven arguments go into the cache key, lower and upper
    ''' included. The same filters queried with different bounds therefore compute and store
    ''' separate sums; for example, Pushed(0, 5) and Pushed(1, 5) never share a cached value.
    ''' </summary>
    Public Function Pushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Dim agentConversationStatisticsKey As RealtimeAgentConversationStatisticsKey

        Dim result As Integer
        Dim count As Integer

        ' The key is built before any lookup, so the cache test and the later store use the same
        ' key object.
        agentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' On a hit, result is filled from PushedResults and returned directly.
        ' getConversationResultData and the histogram sums are skipped entirely.
        If Not PushedResults.TryGetValue(agentConversationStatisticsKey, result) Then

            ' Value.ConversationHistogram.TotalPushed(lower, upper) on each selected item is that item's count for the
            ' same bounds that went into the key, not this class's cache.
            With getConversationResultData(agentConversationStatisticsKey)

                ' The selection's size is read once and used only to choose between summing and
                ' the empty case.
                count = .Count

                ' A positive count means at least one item matched the key's filters, so there is
                ' something to sum.
                If count > 0 Then
                    ' Each selected item contributes its histogram's TotalPushed for the same
                    ' lower and upper that went into the key. For example, three items reporting
                    ' 3, 0 and 4 give a result of 7.
                    result = .Sum(Function(CompleteResult) CompleteResult.Value.ConversationHistogram.TotalPushed(lower, upper))
                Else
                    ' Assigning Nothing to an Integer gives 0. An empty selection therefore
                    ' returns 0, and the next statement stores that 0 like any other result.
                    result = Nothing
                End If

            End With

            ' The add value and the update function both yield this call's result. If another
            ' caller stored a value for an equal key after the TryGetValue above, that value is
            ' overwritten with this sum rather than kept.
            PushedResults.AddOrUpdate(agentConversationStatisticsKey, result, Function(p, q) result)

        End If

        ' This returns either the cached value from the lookup or the sum just computed and
        ' stored.
        Return result

    End Function

    ''' <summary>
    ''' With no filters, the bounds span 0 through Integer.MaxValue, so no count is cut off at the
    ''' top. Every MaxPushed overload below uses the same span, except the one taking an upper
    ''' bound.
    ''' </summary>
    Public Function MaxPushed() As Integer

        Return MaxPushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Only the time stamp narrows this query. Agent, skill and language are Nothing and the
    ''' conversation type is Undefined.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp) As Integer

        Return MaxPushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp and agent are the filters, over the full 0 through Integer.MaxValue range.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer

        Return MaxPushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer

        Return MaxPushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer

        Return MaxPushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer

        Return MaxPushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This adds the conversation type to the time-stamp-and-agent filter. The bounds stay at their
    ''' full defaults.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer

        Return MaxPushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer

       Return MaxPushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' All filters except the conversation type are supplied, matching the pattern of the Pushed
    ''' overloads with the same parameter list.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

        Return MaxPushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer

        Return MaxPushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer

        Return MaxPushed(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer

        Return MaxPushed(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time-stamped queries without an agent begin here. The agent goes in as Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer

        Return MaxPushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

        Return MaxPushed(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer

        Return MaxPushed(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

        Return MaxPushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The MaxPushed overloads from here pass Nothing for the time stamp. Like the agent overloads
    ''' of Pushed, they build keys distinct from their time-stamped counterparts.
    ''' </summary>
    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer

        Return MaxPushed(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer

        Return MaxPushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer

        Return MaxPushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

        Return MaxPushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer

        Return MaxPushed(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer

        Return MaxPushed(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This is the most specific MaxPushed without a time stamp. Only the bounds are fixed, at 0
    ''' and Integer.MaxValue.
    ''' </summary>
    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

        Return MaxPushed(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' From here neither time stamp nor agent is given. Conversation type, skill and language are
    ''' the remaining choices.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer

        Return MaxPushed(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer

        Return MaxPushed(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

        Return MaxPushed(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

        Return MaxPushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' A single agent is the only filter, over the whole non-negative range.
    ''' </summary>
    Public Function MaxPushed(ByVal agent As Struct_Agent) As Integer

        Return MaxPushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' A conversation type alone narrows the query. All other slots take the same defaults as
    ''' MaxPushed().
    ''' </summary>
    Public Function MaxPushed(ByVal conversationType As ConversationType) As Integer

        Return MaxPushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal skill As Struct_Skill) As Integer

        Return MaxPushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxPushed(ByVal language As Struct_Language) As Integer

        Return MaxPushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This is the only MaxPushed overload that lets the caller set a bound. The lower bound stays
    ''' 0 and no filter is applied, so MaxPushed(Integer.MaxValue) forwards exactly the arguments
    ''' MaxPushed() does.
    ''' </summary>
    Public Function MaxPushed(ByVal upper As Integer) As Integer

        Return MaxPushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

#End Region

End Class
