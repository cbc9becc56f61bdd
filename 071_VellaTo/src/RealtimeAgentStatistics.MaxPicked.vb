' Computes the largest number of picked conversations, and forwards the smallest, over the
' realtime agent statistics. The data can be narrowed by any mix of aggregation timestamp, agent,
' conversation type, skill and language, plus a lower and an upper bound. Each MaxPicked overload
' except the seven-argument one only fills the slots it does not take and forwards to that method.
' It puts Nothing for timestamp, agent, skill or language, ConversationType.Undefined for
' conversation type, and 0 for lower. The seven-argument MaxPicked builds a key from all seven
' values and returns a value already stored for it in MaxPickedResults. Otherwise it takes the
' largest MaxTotalPicked over what getConversationResultData returns for that key and stores it.
' The MinPicked overloads fill slots the same way for the seven-argument MinPicked, with lower 0
' and upper Integer.MaxValue unless an upper is given.
Imports VellaTo.GeneralDefinitions

Partial Class RealtimeAgentStatistics

    ''' <summary>
    ''' gets the maximum number of conversations in a SINGLE record
    ''' of the resulting data set (no summation is performed). However
    ''' notice that a timestamp aka aggregation period may be passed.
    ''' If no record is present with the required matching attributes
    ''' then the function returns zero. 
    '''    Note that if multiple records fit with the same number of 
    ''' conversations, then the maximum is counted only once (the maximum
    ''' number of conversations for the aggregation periods but not
    ''' the number of aggregation periods)
    ''' </summary>
    Public Function MaxPicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, upper As Integer) As Integer
        ' This first group never takes a timestamp or a lower bound, so it always passes Nothing
        ' and 0 for them. For example, MaxPicked(agent, skill, language, 10) forwards (Nothing,
        ' agent, Undefined, skill, language, 0, 10), the same key that MaxPicked(agent, skill,
        ' language, 0, 10) further down builds, so both calls share one cached result.
        Return MaxPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Language is not taken here, so it goes into the key as Nothing; a call with a language and
    ''' one without it produce different keys and are cached separately.
    ''' </summary>
    Public Function MaxPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, upper As Integer) As Integer
        Return MaxPicked(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, upper As Integer) As Integer
        Return MaxPicked(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MaxPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, upper As Integer) As Integer
        Return MaxPicked(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Without an agent argument the agent slot of the key is Nothing; which entries then come back
    ''' is decided by getConversationResultData from the key alone.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Conversation type is never passed as Nothing: overloads that omit it send
    ''' ConversationType.Undefined into that slot of the key instead.
    ''' </summary>
    Public Function MaxPicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' MaxPicked(agent, upper) and MaxPicked(agent, 0, upper) from the group below produce
    ''' identical keys and therefore read and write the same cached value.
    ''' </summary>
    Public Function MaxPicked(ByVal agent As Struct_Agent, upper As Integer) As Integer
        Return MaxPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Because the argument types differ, this overload and MaxPicked(lower, upper) below are
    ''' separate signatures; only conversation type is set, every other slot is defaulted.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationType As ConversationType, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxPicked(ByVal skill As Struct_Skill, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MaxPicked(ByVal language As Struct_Language, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' Lower isn't used at all in any filter, it's used only to diversify the key
    ''' this function should be used when multiplexing the original data set
    ''' in multiple diversified ones
    Public Function MaxPicked(lower As Integer, upper As Integer) As Integer
        ' Both bounds go into the key, so MaxPicked(0, 10) and MaxPicked(1, 10) are cached and
        ' computed separately. Lower is also handed, together with upper, to each entry's
        ' MaxTotalPicked call in the seven-argument method.
        Return MaxPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' From here on each MaxPicked overload takes lower and upper explicitly. Those starting with
    ''' timeStamp put it into the key, and the others pass Nothing for it.
    ''' </summary>
    Public Function MaxPicked(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Parameters follow the same order as the seven-argument method: timestamp, agent,
    ''' conversation type, skill, language, then lower and upper. Only the conversation type slot is
    ''' defaulted here.
    ''' </summary>
    Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MaxPicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Overloads without a timestamp pass Nothing for it; e.g. MaxPicked(agent, type, 2, 8)
    ''' forwards (Nothing, agent, type, Nothing, Nothing, 2, 8).
    ''' </summary>
    Public Function MaxPicked(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MaxPicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MaxPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MaxPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    Public Function MaxPicked(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MaxPicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MaxPicked(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' These single-attribute forms with explicit bounds set exactly one filter slot and default
    ''' the other four.
    ''' </summary>
    Public Function MaxPicked(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPicked(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Results are kept per key in MaxPickedResults. The first call with a key reads the data, and
    ''' a later call with an equal key returns the stored value without calling
    ''' getConversationResultData again. This includes a stored 0 for an empty data set. Nothing in
    ''' this method refreshes or removes a stored entry.
    ''' </summary>
    Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Left at 0 until TryGetValue fills it from the cache or the computation below assigns it.
        Dim result As Integer

        ' All seven inputs, lower included, become part of the key. Leaving any of them out would
        ' let calls with different filters or bounds read each other's cached result.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' TryGetValue sets result ByRef on a hit, so the Return below hands back the cached value
        ' unchanged and the whole block is skipped.
        If MaxPickedResults.TryGetValue(key, result) = False Then
            ' calculate maximum
            Dim conversationResultData = getConversationResultData(key)
            ' The data comes from getConversationResultData using only the key, so every filter
            ' reaches it through the key. Each returned entry's Value exposes a
            ' ConversationHistogram that is asked for MaxTotalPicked with the same lower and
            ' upper.
            If conversationResultData.Count > 0 Then
                ' Takes the largest picked count of any single bin of any entry, with no summing
                ' across entries. For example, bins holding 3, 5 and 5 picks give
                ' 5, not 13, and the tie at 5 still counts once.
                result = conversationResultData.Max(Function(x) x.Value.ConversationHistogram.MaxTotalPicked(lower, upper))
            Else
                ' an empty data set would make Max() throw an invalid operation exception
                result = 0
            End If
            ' The update function ignores whatever is already stored for the key and returns this
            ' result. If an entry for the key was written after TryGetValue missed, it is replaced
            ' by the value computed here.
            MaxPickedResults.AddOrUpdate(key, result, Function() result)
        End If

        ' On a cache hit this is the stored value. On a miss it is the value just computed and
        ' stored, or 0 when getConversationResultData returned no entries.
        Return result

    End Function
    ''' <summary>
    ''' The MinPicked group mirrors the MaxPicked filter combinations but forwards to the
    ''' seven-argument MinPicked. Overloads without an upper argument pass 0 and Integer.MaxValue,
    ''' the widest range an Integer bound allows.
    ''' </summary>
    Public Function MinPicked() As Integer
        Return MinPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the timestamp is set here; agent, skill and language go as Nothing and conversation
    ''' type as Undefined.
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp) As Integer
        Return MinPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return MinPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return MinPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return MinPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return MinPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Two filters set, the remaining skill and language slots passed as Nothing, bounds at 0 and
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MinPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MinPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return MinPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinPicked(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinPicked(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinPicked(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Overloads without a timestamp pass Nothing for it, exactly as the matching MaxPicked forms
    ''' do.
    ''' </summary>
    Public Function MinPicked(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MinPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MinPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(agent As Struct_Agent, language As Struct_Language) As Integer
        Return MinPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinPicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinPicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinPicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinPicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinPicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' MinPicked(agent) forwards (Nothing, agent, Undefined, Nothing, Nothing, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function MinPicked(agent As Struct_Agent) As Integer
        Return MinPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(conversationType As ConversationType) As Integer
        Return MinPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(skill As Struct_Skill) As Integer
        Return MinPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPicked(language As Struct_Language) As Integer
        Return MinPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only this last group lets the caller set upper for MinPicked, and lower stays fixed at 0.
    ''' Upper-taking forms exist only with no filter, with the timestamp alone, or with the
    ''' timestamp plus one attribute.
    ''' </summary>
    Public Function MinPicked(upper As Integer) As Integer
        Return MinPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return MinPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPicked(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' For example, MinPicked(ts, language, 20) forwards (ts, Nothing, Undefined, Nothing,
    ''' language, 0, 20), while MinPicked(ts, language) forwards the same values with upper
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinPicked(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return MinPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
End Class
