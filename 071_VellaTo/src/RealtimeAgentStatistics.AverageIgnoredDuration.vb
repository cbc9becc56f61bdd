' Computes a TimeSpan average and an integer on-hold figure over conversation statistics, filtered
' by any combination of time stamp, agent, conversation type, skill, language and an integer
' range. Each public overload supplies the arguments it lacks and forwards to one seven-parameter
' worker per statistic, so filtering, caching and aggregation sit in those workers. The
' AverageIgnoredDuration worker keys a shared result cache by all seven values. On a miss it fills
' the cache from getConversationResultData; later calls with equal arguments get the stored
' TimeSpan back without recomputing.
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

#Region "Private Members"
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Overloads that take only upper forward 0 as lower, Nothing as the time stamp, and
    ''' ConversationType.Undefined when no type is given. This one forwards the same seven values as
    ''' the agent, skill, language, lower, upper form called with lower 0, so both calls share one
    ''' cache entry.
    ''' </summary>
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, type and skill only. Language is forwarded as Nothing. Because the key holds every
    ''' argument, this call and the one that also names a language are cached separately.
    ''' </summary>
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' This is the fullest upper-only form. To give a time stamp as well, use the seven-argument
    ''' worker directly.
    ''' </summary>
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' From here to the language-only form, agent is forwarded as Nothing too. Forms that omit the
    ''' conversation type substitute ConversationType.Undefined, never Nothing.
    ''' </summary>
    Public Function AverageIgnoredDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Single-filter upper-only forms. For example, AverageIgnoredDuration(agent, 500) forwards
    ''' Nothing, agent, Undefined, Nothing, Nothing, 0, 500.
    ''' </summary>
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Overload resolution matters here. AverageIgnoredDuration(3, 10) with two Integer literals
    ''' binds to the lower/upper form below, because Integer converts to the enum only by narrowing.
    ''' </summary>
    Public Function AverageIgnoredDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function AverageIgnoredDuration(language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Both range ends come from the caller, and every filter is forwarded as Nothing or Undefined.
    ''' The upper-only forms above fix lower at 0 instead.
    ''' </summary>
    Public Function AverageIgnoredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Forms from here take an explicit time stamp plus both range ends. The time stamp becomes
    ''' part of the cache key, so each distinct time stamp value gets its own cached result.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp with a single filter. The conversation type stays Undefined unless the overload
    ''' has a conversationType parameter.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The type is forwarded as Undefined even though agent, skill and language are all given.
    ''' Supplying a type together with all four other filters is possible only through the
    ''' seven-argument worker.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp forms without an agent forward Nothing in the agent slot.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Forms from here take lower and upper but no time stamp, and Nothing is forwarded in its
    ''' place.
    ''' </summary>
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' No time stamp and no agent. Only the type, skill and language slots vary among these forms.
    ''' </summary>
    Public Function AverageIgnoredDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Single-filter forms with both range ends. Each matches an upper-only form above when lower
    ''' is 0. For example, AverageIgnoredDuration(agent, 0, 1000) and AverageIgnoredDuration(agent,
    ''' 1000) forward identical values and hit the same cache entry.
    ''' </summary>
    Public Function AverageIgnoredDuration(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageIgnoredDuration(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return Me.AverageIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every AverageIgnoredDuration overload reaches this worker. VB names are case-insensitive, so
    ''' inside this body ConversationType refers to the parameter, not the enum type. This method
    ''' never removes cache entries, so a stored value is returned for its key from then on.
    ''' </summary>
    Public Function AverageIgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' The key carries all seven arguments, including lower and upper. The same filters with a
        ' different range are therefore looked up and stored separately.
        Dim conversationKey As RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timestamp, agent, ConversationType, skill, language, Lower, Upper)
        ' Filled by TryGetValue on a hit; otherwise assigned below before being cached.
        Dim result As TimeSpan

        ' On a hit, the stored TimeSpan is returned without reading any conversation data.
        If AverageIgnoredDurationResults.TryGetValue(conversationKey, result) = False Then
            ' On a miss, getConversationResultData receives the same key and yields key/entry
            ' pairs. Only each entry's ConversationHistogram is read below.
            Dim conversations As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(conversationKey)
            ' Count() and Average each enumerate the sequence, so any deferred query behind it
            ' runs twice. The zero check is needed because Average over an empty sequence of Long
            ' throws InvalidOperationException.
            If conversations.Count() > 0 Then
                ' Each entry contributes its histogram's AverageIgnoredDuration for the same lower
                ' and upper, as ticks, and counts once in the mean whatever it summarises. Average
                ' over Long yields a Double, which CLng rounds to the nearest tick, with halves
                ' going to even. Example: entries of 10 s and 15 s give 100,000,000 and
                ' 150,000,000 ticks, a mean of 125,000,000, so the result is 12.5 s.
                result = New TimeSpan(CLng(conversations.Average(Function(kvp As KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) kvp.Value.ConversationHistogram.AverageIgnoredDuration(lower, upper).Ticks)))
            Else
                ' No matching entries yields TimeSpan.Zero, and Zero is cached like any other
                ' result. A later call with the same key keeps returning Zero even if matching
                ' entries exist by then, unless that cache entry is replaced.
                result = TimeSpan.Zero
            End If
            ' AddOrUpdate is used instead of a plain add. If another thread stored this key
            ' between TryGetValue and here, the update function overwrites that value with this
            ' call's result instead of failing. Two concurrent misses may both compute, and the
            ' last writer's value stays.
            AverageIgnoredDurationResults.AddOrUpdate(conversationKey, result, Function(CalculationKey, OldValue) result)
        End If

        ' Returns either the cached value or the value just computed and stored.
        Return result
    End Function


    ''' <summary>
    ''' The OnHold overloads follow the same forwarding pattern into a seven-argument OnHold. Every
    ''' overload except the upper-only one fixes the range at 0 to Integer.MaxValue, the whole
    ''' non-negative Integer range.
    ''' </summary>
    Public Function OnHold() As Integer
        Return Me.OnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp forms start here. Missing filters are forwarded as Nothing, and a missing type as
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp) As Integer
        Return Me.OnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As Integer
        Return Me.OnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return Me.OnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.OnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        Return Me.OnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.OnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' As with the matching AverageIgnoredDuration form, the type stays Undefined even though
    ''' agent, skill and language are all given.
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.OnHold(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp forms without an agent forward Nothing in the agent slot.
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.OnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here no time stamp is taken, and Nothing is forwarded in its place.
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        Return Me.OnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.OnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.OnHold(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' These forms also omit the agent, so only type, skill and language reach the worker.
    ''' </summary>
    Public Function OnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.OnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-filter forms. OnHold(agent) forwards the same seven values as OnHold() except in the
    ''' agent slot.
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent) As Integer
        Return Me.OnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(conversationType As ConversationType) As Integer
        Return Me.OnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.OnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function OnHold(language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.OnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the upper end is chosen; lower stays 0. An Integer argument binds here rather than to
    ''' OnHold(conversationType), because Integer converts to the enum only by narrowing.
    ''' OnHold(Integer.MaxValue) forwards exactly the same arguments as OnHold().
    ''' </summary>
    Public Function OnHold(upper As Integer) As Integer
        Return Me.OnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

#End Region

End Class
