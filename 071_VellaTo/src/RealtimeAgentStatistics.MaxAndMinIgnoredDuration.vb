' Answers ignored-duration queries over agent conversation statistics, filtered by time stamp,
' agent, conversation type, skill, language and an integer lower/upper pair. MaxIgnoredDuration
' turns all seven values into one RealtimeAgentConversationStatisticsKey and looks it up in the
' shared MaxIgnoredDurationResults cache. On a miss it takes the entries from
' getConversationResultData, reduces each entry's ConversationHistogram over the range, and stores
' the result under that key. The MinIgnoredDuration overloads hold no logic of their own: each
' fills the filters it does not take with fixed values and forwards to the seven-parameter
' MinIgnoredDuration.
Imports System.Collections.Concurrent
Imports wellevex.Serializer
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Maximum"

    ''' <summary>
    ''' Returns the largest ignored duration across all entries matching the key. Lower and upper
    ''' are used twice, once as part of the cache key and once as the range given to each histogram,
    ''' so two calls that differ only in range are computed and cached separately. When nothing
    ''' matches, the result is TimeSpan.Zero, because Enumerable.Max over an empty sequence of
    ''' non-nullable TimeSpan values would throw InvalidOperationException.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' The key carries every argument, the range included, so equal arguments always map to the
        ' same cache slot and any difference in one argument gives a separate slot.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' Filled by TryGetValue when the key is already cached, otherwise assigned by the
        ' computation below before being stored and returned.
        Dim GetMaxIgnoredDurationResult As TimeSpan

        ' Nothing in this method refreshes a cached value, so a hit returns whatever was stored
        ' earlier for this key without reading the statistics data again.
        If MaxIgnoredDurationResults.TryGetValue(key, GetMaxIgnoredDurationResult) = False Then
            ' The matching entries come from getConversationResultData, which receives the same
            ' key. This method applies no further selection of its own beyond the lower/upper
            ' range handed to each histogram.
            Dim data As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
            ' Count on a plain IEnumerable may walk the whole sequence, and Max below walks it
            ' again, so a lazily produced source is read twice on every cache miss.
            If data.Count > 0 Then
                ' Each entry's histogram yields its own maximum within lower..upper, and the
                ' overall result is the largest of those. For example, entry maxima of 00:00:12,
                ' 00:01:05 and 00:00:40 give 00:01:05.
                GetMaxIgnoredDurationResult = data.Max(Function(d) d.Value.ConversationHistogram.MaxIgnoredDuration(lower, upper))
            Else
                ' Zero stands for no matching entries, so a caller cannot tell an empty match
                ' apart from entries whose maximum really is zero.
                GetMaxIgnoredDurationResult = TimeSpan.Zero
            End If
            ' AddOrUpdate stores the value whether or not another thread inserted the key in the
            ' meantime. The update delegate ignores the existing value and returns this call's
            ' result, so when two threads miss together both compute and the later write remains.
            ' The Zero from an empty match is cached as well.
            MaxIgnoredDurationResults.AddOrUpdate(key, GetMaxIgnoredDurationResult, Function(k, v) GetMaxIgnoredDurationResult)
        End If

        ' The same value is returned whether it came from the cache hit or from the computation
        ' just stored.
        Return GetMaxIgnoredDurationResult
    End Function


    ''' <summary>
    ''' With no arguments every filter takes its fixed value. Time stamp, agent, skill and language
    ''' are Nothing, the type is ConversationType.Undefined, and the range runs from 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinIgnoredDuration() As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here through the overload taking only a language, each overload places the arguments it
    ''' has in their fixed positions. It fills the rest with the parameterless defaults and keeps
    ''' the range 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads are told apart only by parameter types, so a ConversationType argument binds here
    ''' rather than to the agent form. For example, MinIgnoredDuration(ts, t) forwards (ts, Nothing,
    ''' t, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and type are both given; skill and language are forwarded as Nothing.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type stays Undefined even though agent, skill and language are all supplied,
    ''' because this overload has no type parameter.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language is the only filter left as Nothing here, apart from the default full range.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language together with a time stamp forward Nothing for agent and Undefined for
    ''' the type.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here through the single-language overload no time stamp is taken, and Nothing is
    ''' forwarded in its place.
    ''' </summary>
    Public Function MinIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The widest form without a time stamp: only timeStamp is Nothing, and the range is still the
    ''' full 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The single-filter overloads start here; each sets one filter and leaves the other four at
    ''' their fixed values.
    ''' </summary>
    Public Function MinIgnoredDuration(agent As Struct_Agent) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(conversationType As ConversationType) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(skill As Struct_Skill) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnoredDuration(language As Struct_Language) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A lone Integer is taken as upper, not lower, and lower stays 0, so MinIgnoredDuration(30)
    ''' forwards the range 0 to 30 with every filter at its default.
    ''' </summary>
    Public Function MinIgnoredDuration(upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' From here through the overload taking language and upper, the set mirrors the earlier one
    ''' but passes the caller's upper bound, with lower still fixed at 0.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' For example, (ts, a, t, 60) forwards (ts, a, t, Nothing, Nothing, 0, 60).
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' For example, (ts, a, s, l, 20) forwards (ts, a, Undefined, s, l, 0, 20); the type stays
    ''' Undefined because it is not a parameter.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with a time stamp and upper bound leave agent and language as Nothing.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The upper-bound overloads without a time stamp start here and forward Nothing for timeStamp.
    ''' </summary>
    Public Function MinIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinIgnoredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The widest upper-bound form without a time stamp: only timeStamp is Nothing and lower is 0.
    ''' </summary>
    Public Function MinIgnoredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinIgnoredDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinIgnoredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinIgnoredDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The single-filter overloads with an upper bound start here, each leaving the other four
    ''' filters at their defaults.
    ''' </summary>
    Public Function MinIgnoredDuration(agent As Struct_Agent, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnoredDuration(language As Struct_Language, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With two Integers the first is lower and the second upper. So (5, 30) forwards Nothing for
    ''' every filter, Undefined for the type, and the range 5 to 30. Argument count keeps this apart
    ''' from the upper-only form.
    ''' </summary>
    Public Function MinIgnoredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here on lower and upper are both forwarded unchanged; nothing in these overloads
    ''' compares them or checks their order.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' For example, (ts, a, t, 5, 30) forwards (ts, a, t, Nothing, Nothing, 5, 30).
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The most specific lower/upper form: every filter except the conversation type, which stays
    ''' Undefined.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill is forwarded as Nothing because only agent and language are given besides the time
    ''' stamp and range.
    ''' </summary>
    Public Function MinIgnoredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

#End Region

End Class
