' Computes how many unique-transferred items a range of conversation histograms reports,
' optionally narrowed by time stamp, agent, conversation type, skill and language, and caches each
' answer per filter combination. Every public UniqueTransferred overload fills the filters it
' omits with Nothing, or ConversationType.Undefined, and calls the seven-argument overload. That
' overload is the one place that builds a RealtimeAgentConversationStatisticsKey, reads the shared
' UniqueTransferredResults cache, and on a miss sums the histogram counts of the entries
' getConversationResultData returns. The MaxUniqueTransferred overloads likewise forward to a
' seven-argument MaxUniqueTransferred, each with lower left as Nothing and upper as
' Integer.MaxValue.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "global unique results"

#Region "interface"

    ''' <summary>
    ''' The overloads from here through the (lower, upper) form take only an upper bound plus
    ''' filters. They pass Nothing for lower, which for an Integer parameter is 0, so a call with
    ''' upper 5 reaches the core with lower 0 and upper 5. These overloads also pass Nothing for the
    ''' time stamp, so none of them can filter by time.
    ''' </summary>
    Public Function UniqueTransferred(
                agent As Struct_Agent,
                conversationType As ConversationType,
                upper As Integer
                ) As Integer
        ' An agent with a conversation type and no skill or language: the skill and language slots
        ' get Nothing, and the agent and conversation type go into their fixed positions in the
        ' core call.
        Return UniqueTransferred(Nothing, agent, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function UniqueTransferred(
                agent As Struct_Agent,
                skill As Struct_Skill,
                upper As Integer
                ) As Integer
        ' Overloads that take no conversation type pass ConversationType.Undefined explicitly. The
        ' core then receives exactly the same arguments as a direct call that passes Undefined, so
        ' both calls build the key from identical values.
        Return UniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

    Public Function UniqueTransferred(
                agent As Struct_Agent,
                language As Struct_Language,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function

    Public Function UniqueTransferred(
                agent As Struct_Agent,
                skill As Struct_Skill,
                language As Struct_Language,
                upper As Integer
                ) As Integer
        ' Argument order in the core call is fixed: time stamp, agent, conversation type, skill,
        ' language, lower, upper. The forwarding overloads differ only in which of these slots
        ' they fill from their own parameters.
        Return UniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function

    Public Function UniqueTransferred(
                agent As Struct_Agent,
                conversationType As ConversationType,
                skill As Struct_Skill,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, conversationType, skill, Nothing, Nothing, upper)
    End Function

    Public Function UniqueTransferred(
                agent As Struct_Agent,
                conversationType As ConversationType,
                language As Struct_Language,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, conversationType, Nothing, language, Nothing, upper)
    End Function

    Public Function UniqueTransferred(
                agent As Struct_Agent,
                conversationType As ConversationType,
                skill As Struct_Skill,
                language As Struct_Language,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, conversationType, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Overloads without an agent pass Nothing in the agent slot. The key and
    ''' getConversationResultData then see the same agent value as any other agent-less call.
    ''' </summary>
    Public Function UniqueTransferred(
                conversationType As ConversationType,
                skill As Struct_Skill,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, conversationType, skill, Nothing, Nothing, upper)
    End Function

    Public Function UniqueTransferred(
                conversationType As ConversationType,
                language As Struct_Language,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, conversationType, Nothing, language, Nothing, upper)
    End Function

    Public Function UniqueTransferred(
                conversationType As ConversationType,
                skill As Struct_Skill,
                language As Struct_Language,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, conversationType, skill, language, Nothing, upper)
    End Function

    Public Function UniqueTransferred(
                skill As Struct_Skill,
                language As Struct_Language,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' A single-filter form. Because lower becomes 0 here, it matches the (agent, lower, upper)
    ''' overload further down when that one is called with lower 0.
    ''' </summary>
    Public Function UniqueTransferred(
                agent As Struct_Agent,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' The conversation type is the only filter here, with lower 0 and the given upper.
    ''' </summary>
    Public Function UniqueTransferred(
                conversationType As ConversationType,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function UniqueTransferred(
                skill As Struct_Skill,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

    Public Function UniqueTransferred(
                language As Struct_Language,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Both bounds and no filters: every filter slot is Nothing, or Undefined for the conversation
    ''' type, so only the range distinguishes the cache key from other unfiltered calls.
    ''' </summary>
    Public Function UniqueTransferred(
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here through the (skill, language, lower, upper) form, each overload takes an explicit
    ''' lower bound. A time stamp, when taken, goes in the first slot of the key; overloads without
    ''' one pass Nothing there.
    ''' </summary>
    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                conversationType As ConversationType,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                skill As Struct_Skill,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Two filters plus a time stamp: skill and language are Nothing, and the range passes through
    ''' unchanged.
    ''' </summary>
    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                conversationType As ConversationType,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                skill As Struct_Skill,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The time stamp is combined with agent, skill and language while the conversation type stays
    ''' Undefined, so this key differs from the one built when a specific conversation type is
    ''' supplied.
    ''' </summary>
    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                skill As Struct_Skill,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                conversationType As ConversationType,
                skill As Struct_Skill,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                conversationType As ConversationType,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' An agent-less form with a time stamp: the agent slot is Nothing, and the conversation type
    ''' and skill come from the caller.
    ''' </summary>
    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                conversationType As ConversationType,
                skill As Struct_Skill,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                conversationType As ConversationType,
                skill As Struct_Skill,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                conversationType As ConversationType,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                skill As Struct_Skill,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads from this one on take both bounds but no time stamp, and pass Nothing in its
    ''' place. Each still caches under a key separate from the time-stamped variant with the same
    ''' other filters.
    ''' </summary>
    Public Function UniqueTransferred(
                agent As Struct_Agent,
                conversationType As ConversationType,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                agent As Struct_Agent,
                skill As Struct_Skill,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                agent As Struct_Agent,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function UniqueTransferred(
                agent As Struct_Agent,
                skill As Struct_Skill,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function UniqueTransferred(
                agent As Struct_Agent,
                conversationType As ConversationType,
                skill As Struct_Skill,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                agent As Struct_Agent,
                conversationType As ConversationType,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This overload sets every filter except the time stamp, so it forwards all of its own
    ''' parameters and only the time stamp slot gets Nothing.
    ''' </summary>
    Public Function UniqueTransferred(
                agent As Struct_Agent,
                conversationType As ConversationType,
                skill As Struct_Skill,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function UniqueTransferred(
                conversationType As ConversationType,
                skill As Struct_Skill,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                conversationType As ConversationType,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function UniqueTransferred(
                conversationType As ConversationType,
                skill As Struct_Skill,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function UniqueTransferred(
                skill As Struct_Skill,
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' A single filter with explicit bounds. When lower is 0, this is equivalent to the upper-only
    ''' (agent, upper) overload above.
    ''' </summary>
    Public Function UniqueTransferred(
                agent As Struct_Agent,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                conversationType As ConversationType,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                skill As Struct_Skill,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function UniqueTransferred(
                language As Struct_Language,
                lower As Integer,
                upper As Integer
                ) As Integer
        Return UniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the implementation behind every overload. It returns the cached count for this exact
    ''' combination of seven values, or computes and stores it. For example, with an agent filter,
    ''' lower 2 and upper 4, it looks up the key built from those values. On a miss, it asks
    ''' getConversationResultData for the matching entries and adds up each entry's
    ''' ConversationHistogram.UniqueTransferred(2, 4).
    ''' </summary>
    Public Function UniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                ConversationType As ConversationType,
                skill As Struct_Skill,
                language As Struct_Language,
                lower As Integer,
                upper As Integer) As Integer

        ' All seven arguments, including lower and upper, go into the key. Two calls that differ
        ' only in their bounds therefore get separate cache entries. The same key is also what
        ' getConversationResultData selects entries by.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' On a hit, TryGetValue fills this variable; on a miss, it is assigned in one of the two
        ' branches below before being stored and returned.
        Dim uniqueTransferredCount As Integer
        Const defaultValue As Integer = 0
        ' The cache is read before any data is gathered, so a repeated query with equal filters
        ' and bounds skips getConversationResultData and the summation entirely.
        If Not UniqueTransferredResults.TryGetValue(key, uniqueTransferredCount) Then
            ' The result is used as a collection of key/value pairs whose values carry a
            ' ConversationHistogram. Only its Count and its values' histograms are read here.
            Dim conversationResultData = getConversationResultData(key)

            Dim conversationCount As Integer = conversationResultData.Count
            ' With no matching entries, the count becomes defaultValue, 0. That 0 is cached like
            ' any other result, so an empty lookup for this key is not repeated while the entry
            ' stays in the cache.
            If conversationCount > 0 Then
                ' Each matching entry contributes its own histogram's count for the same lower and
                ' upper bounds that are in the key. Three entries reporting 1, 0 and 4 give 5.
                uniqueTransferredCount = conversationResultData.Sum(
                    Function(kvp)
                        Return kvp.Value.ConversationHistogram.UniqueTransferred(lower, upper)
                    End Function)
            Else
                uniqueTransferredCount = defaultValue
            End If
            ' The update delegate ignores the existing value and returns this call's count. If two
            ' threads miss on the same key at once, both compute the sum, and the value of
            ' whichever writes last remains cached.
            UniqueTransferredResults.AddOrUpdate(key, uniqueTransferredCount,
                                                   Function(k, v)
                                                       Return uniqueTransferredCount
                                                   End Function)
        End If

        ' On a hit this is the stored value, so the number returned can reflect the data as it
        ' stood when the entry was first computed.
        Return uniqueTransferredCount
    End Function

    ''' <summary>
    ''' With no arguments, every filter is empty, the conversation type is Undefined, lower is
    ''' Nothing (0) and upper is Integer.MaxValue.
    ''' </summary>
    Public Function MaxUniqueTransferred() As Integer

        Return MaxUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The MaxUniqueTransferred overloads expose filters only, never bounds. Each one fixes lower
    ''' as Nothing and upper as Integer.MaxValue before forwarding. The time-stamped forms come
    ''' first, and the rest pass Nothing for the time stamp.
    ''' </summary>
    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                conversationType As ConversationType
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                skill As Struct_Skill
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' A time stamp, an agent and a conversation type go through; skill and language are Nothing,
    ''' and the range stays at 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                conversationType As ConversationType
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, agent, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                skill As Struct_Skill
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The conversation type is left as Undefined while skill and language are both set, which
    ''' gives a combination distinct from the form that also takes a conversation type.
    ''' </summary>
    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                skill As Struct_Skill,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                conversationType As ConversationType,
                skill As Struct_Skill
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, agent, conversationType, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                agent As Struct_Agent,
                conversationType As ConversationType,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, agent, conversationType, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' An agent-less, time-stamped form: the agent slot is Nothing, and the conversation type and
    ''' skill come from the caller.
    ''' </summary>
    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                conversationType As ConversationType,
                skill As Struct_Skill
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, Nothing, conversationType, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                conversationType As ConversationType,
                skill As Struct_Skill,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, Nothing, conversationType, skill, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                conversationType As ConversationType,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                timeStamp As TimeStamp,
                skill As Struct_Skill,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' From here on, the Max overloads have no time stamp and pass Nothing in its place, keeping
    ''' the same fixed range arguments.
    ''' </summary>
    Public Function MaxUniqueTransferred(
                agent As Struct_Agent,
                conversationType As ConversationType
                ) As Integer

        Return MaxUniqueTransferred(Nothing, agent, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                agent As Struct_Agent,
                skill As Struct_Skill
                ) As Integer

        Return MaxUniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                agent As Struct_Agent,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                agent As Struct_Agent,
                skill As Struct_Skill,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                agent As Struct_Agent,
                conversationType As ConversationType,
                skill As Struct_Skill
                ) As Integer

        Return MaxUniqueTransferred(Nothing, agent, conversationType, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                agent As Struct_Agent,
                conversationType As ConversationType,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(Nothing, agent, conversationType, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This is the fullest form without a time stamp: it forwards the agent, conversation type,
    ''' skill and language unchanged.
    ''' </summary>
    Public Function MaxUniqueTransferred(
                agent As Struct_Agent,
                conversationType As ConversationType,
                skill As Struct_Skill,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(Nothing, agent, conversationType, skill, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                conversationType As ConversationType,
                skill As Struct_Skill
                ) As Integer

        Return MaxUniqueTransferred(Nothing, Nothing, conversationType, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                conversationType As ConversationType,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(Nothing, Nothing, conversationType, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                conversationType As ConversationType,
                skill As Struct_Skill,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(Nothing, Nothing, conversationType, skill, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxUniqueTransferred(
                skill As Struct_Skill,
                language As Struct_Language
                ) As Integer

        Return MaxUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' A single-filter form: only the agent is set, the conversation type is Undefined, and the
    ''' other filters are Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(
                agent As Struct_Agent
                ) As Integer

        Return MaxUniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Only the conversation type is set; the agent, skill and language slots are Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(
                conversationType As ConversationType
                ) As Integer

        Return MaxUniqueTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Only the skill is set. As in every Max overload, the bounds forwarded are Nothing and
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MaxUniqueTransferred(
                skill As Struct_Skill
                ) As Integer

        Return MaxUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

#End Region

#End Region

End Class
