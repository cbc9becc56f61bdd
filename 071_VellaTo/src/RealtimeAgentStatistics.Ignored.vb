' Counts ignored conversations for any mix of time stamp, agent, conversation type, skill and
' language filters within a lower/upper range, and caches each answer. Every public Ignored
' overload forwards to the seven-argument Ignored and fills what the caller left out: Nothing for
' time stamp, agent, skill and language, ConversationType.Undefined for the conversation type, 0
' for lower and Integer.MaxValue for upper. That method packs the arguments into a
' RealtimeAgentConversationStatisticsKey and returns the value already held in IgnoredResults for
' that key. Otherwise it sums TotalIgnored(lower, upper) over the histograms of the entries that
' getConversationResultData returns for the key, then stores that sum under the key. The
' parameterless MaxIgnored forwards the same defaults to a seven-argument MaxIgnored.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Overloads from here down to the one taking only a language have no range arguments, so they
    ''' always ask for lower 0 and upper Integer.MaxValue. For example, Ignored(ts, ct, sk) becomes
    ''' Ignored(ts, Nothing, ct, sk, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function Ignored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Ignored(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Ignored(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Ignored(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' There is no conversationType parameter here, so the name ConversationType refers to the type
    ''' and its Undefined member is passed. The key then holds Undefined in that position.
    ''' </summary>
    Public Function Ignored(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Ignored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here on, the overloads without a time stamp pass Nothing for it. How a Nothing field in
    ''' the key is matched is decided by the key and getConversationResultData, not by these
    ''' forwarders.
    ''' </summary>
    Public Function Ignored(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Ignored(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Ignored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(agent As Struct_Agent, language As Struct_Language) As Integer
        Return Ignored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Ignored(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Ignored(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Ignored(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Ignored(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Ignored(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(conversationType As ConversationType, language As Struct_Language) As Integer
        Return Ignored(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Ignored(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' With only skill and language given, the key holds Nothing for time stamp and agent,
    ''' Undefined for the conversation type, and the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function Ignored(skill As Struct_Skill, language As Struct_Language) As Integer
        Return Ignored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' An agent alone gives the key (Nothing, agent, Undefined, Nothing, Nothing, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function Ignored(agent As Struct_Agent) As Integer
        Return Ignored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(conversationType As ConversationType) As Integer
        Return Ignored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function Ignored(skill As Struct_Skill) As Integer
        Return Ignored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This is the last overload without a range. The overloads below add an upper bound, or a
    ''' lower and an upper bound, as trailing Integer arguments.
    ''' </summary>
    Public Function Ignored(language As Struct_Language) As Integer
        Return Ignored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Overloads from here to the one taking a language and upper treat a single trailing Integer
    ''' as upper and always fix lower at 0. For example, Ignored(5) becomes Ignored(Nothing,
    ''' Nothing, Undefined, Nothing, Nothing, 0, 5).
    ''' </summary>
    Public Function Ignored(upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Same as the unbounded time-stamp overloads, except the caller's upper replaces
    ''' Integer.MaxValue. Ignored(ts, 10) therefore keys on (ts, Nothing, Undefined, Nothing,
    ''' Nothing, 0, 10).
    ''' </summary>
    Public Function Ignored(timeStamp As TimeStamp, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' The argument order of the forwarded call is fixed: time stamp, agent, conversation type,
    ''' skill, language, lower, upper. Each forwarder puts its values into those slots and fills the
    ''' rest with the defaults.
    ''' </summary>
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' This forwarder takes agent, skill and language without a conversation type, so Undefined
    ''' fills the third slot while skill and language keep their places.
    ''' </summary>
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent-first overloads with an upper bound pass Nothing for the time stamp. Ignored(agent,
    ''' ct, 3) becomes Ignored(Nothing, agent, ct, Nothing, Nothing, 0, 3).
    ''' </summary>
    Public Function Ignored(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return Ignored(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function Ignored(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return Ignored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function Ignored(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function Ignored(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function Ignored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Ignored(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function Ignored(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function Ignored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    Public Function Ignored(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function Ignored(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function Ignored(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function Ignored(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Ignored(agent, 7) keys on (Nothing, agent, Undefined, Nothing, Nothing, 0, 7). It is cached
    ''' apart from Ignored(agent), whose key carries upper Integer.MaxValue.
    ''' </summary>
    Public Function Ignored(agent As Struct_Agent, upper As Integer) As Integer
        Return Ignored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function Ignored(conversationType As ConversationType, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function Ignored(skill As Struct_Skill, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function Ignored(language As Struct_Language, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' From here on, both bounds are passed through unchanged. Nothing here checks that lower is at
    ''' most upper, so the outcome of a reversed range depends on TotalIgnored.
    ''' </summary>
    Public Function Ignored(lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Ignored(ts, 2, 9) keys on (ts, Nothing, Undefined, Nothing, Nothing, 2, 9). A lower of 0
    ''' here gives the same key as Ignored(ts, 9).
    ''' </summary>
    Public Function Ignored(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' This is the most specific two-bound forwarder without a conversation type. Only that slot is
    ''' defaulted to Undefined.
    ''' </summary>
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function Ignored(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent-first overloads with both bounds follow the same pattern: time stamp Nothing, any
    ''' unsupplied skill or language Nothing, and an unsupplied conversation type Undefined.
    ''' </summary>
    Public Function Ignored(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function Ignored(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function Ignored(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function Ignored(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function Ignored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function Ignored(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function Ignored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    Public Function Ignored(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function Ignored(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function Ignored(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function Ignored(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Ignored(agent, 1, 4) keys on (Nothing, agent, Undefined, Nothing, Nothing, 1, 4).
    ''' </summary>
    Public Function Ignored(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function Ignored(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function Ignored(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' This is the last forwarder. Every overload above ends in the method below, which is the only
    ''' place a count is computed or cached.
    ''' </summary>
    Public Function Ignored(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Ignored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' All overloads converge here. The answer for a given combination of filters and range is
    ''' computed at most once per cache entry, and later calls with an equal key are served from
    ''' IgnoredResults.
    ''' </summary>
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' The key includes lower and upper, so the same filters with different ranges are separate
        ' cache entries. For example, (agent, 0, 5) and (agent, 0, 10) are cached independently.
        Dim conversationKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' TryGetValue writes straight into the function's return variable Ignored. On a hit the
        ' method returns that stored value and does no further work.
        If Not IgnoredResults.TryGetValue(conversationKey, Ignored) Then
            ' The miss path starts here: the key is handed to getConversationResultData, and its
            ' result is treated as a collection of key/value pairs whose values carry a
            ' ConversationHistogram.
            Dim result = getConversationResultData(conversationKey)
            ' An empty result takes the Else branch and yields 0 without calling Sum.
            If result.Count > 0 Then
                ' The same lower and upper that went into the key are passed to each histogram's
                ' TotalIgnored, and the per-entry figures are added. For example, two entries
                ' whose histograms give 3 and 4 for the range produce 7.
                Ignored = result.Sum(Function(kvp) kvp.Value.ConversationHistogram.TotalIgnored(lower, upper))
            Else
                ' A zero from an empty result is still stored below, so a later call with the same
                ' key returns 0 from the cache instead of querying again.
                Ignored = 0
            End If

            ' AddOrUpdate stores the value computed on this call. Its update function returns that
            ' same value and ignores the one already present, so if two callers miss on one key at
            ' once, the later store overwrites the earlier.
            IgnoredResults.AddOrUpdate(conversationKey, Ignored, Function(key, value) Ignored)
        End If
    End Function

    ''' <summary>
    ''' MaxIgnored forwards the same defaults the unbounded Ignored overloads use to the
    ''' seven-argument MaxIgnored: Nothing for each filter, Undefined for the conversation type, and
    ''' the range 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MaxIgnored() As Integer
        Return MaxIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

End Class
