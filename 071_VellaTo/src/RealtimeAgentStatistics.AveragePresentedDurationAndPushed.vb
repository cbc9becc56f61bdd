' Computes filtered realtime conversation statistics: a mean presented duration limited to a
' lower/upper bound, and an Integer result from Pushed. Each public overload only forwards its
' call. It fills any filter it omits with Nothing, ConversationType.Undefined, a lower bound of 0
' and, for Pushed, an upper bound of Integer.MaxValue, then calls the seven-parameter form of the
' same name. The seven-parameter AveragePresentedDuration builds a
' RealtimeAgentConversationStatisticsKey from all filters and checks the shared
' AveragePresentedDurationResults cache. Only on a miss does it fetch matching data through
' getConversationResultData, average it and store the result under that key, using
' concurrent-dictionary calls so no extra locking is done here.
Imports System.Collections.Concurrent

Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Skill filter with only an upper bound. Lower is fixed at 0, so this returns the same value
    ''' as the (skill, lower, upper) overload called with lower 0, and both build their cache key
    ''' from identical arguments.
    ''' </summary>
    Public Function AveragePresentedDuration(skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same pattern as the skill form above: lower is fixed at 0, so this matches the (language,
    ''' lower, upper) overload with lower 0.
    ''' </summary>
    Public Function AveragePresentedDuration(language As Struct_Language, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' No filter at all: agent, skill and language are Nothing and the type is Undefined, so only
    ''' the bounds narrow the result. The bounds are part of the cache key, so calls with (0, 60)
    ''' and (0, 61) are computed and cached separately.
    ''' </summary>
    Public Function AveragePresentedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads from here on cover combinations of timeStamp, agent, conversation type, skill
    ''' and language. Each passes its arguments in the fixed order timeStamp, agent,
    ''' conversationType, skill, language, lower, upper, with Nothing or Undefined in the gaps.
    ''' Struct_Agent, Struct_Skill and Struct_Language are different types, so overload resolution
    ''' picks the overload by argument types. A new overload must not repeat an existing parameter
    ''' type sequence.
    ''' </summary>
    Public Function AveragePresentedDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and conversation type together. Skill and language stay Nothing, so they add no
    ''' narrowing in the lookup key.
    ''' </summary>
    Public Function AveragePresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Three filters at once; only the conversation type is left as Undefined.
    ''' </summary>
    Public Function AveragePresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AveragePresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function AveragePresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AveragePresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function AveragePresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AveragePresentedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads from here on omit the timeStamp and pass Nothing in its slot, so the key
    ''' carries no time filter.
    ''' </summary>
    Public Function AveragePresentedDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function AveragePresentedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AveragePresentedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AveragePresentedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Combinations without timeStamp or agent. Both of those positions get Nothing.
    ''' </summary>
    Public Function AveragePresentedDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AveragePresentedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function AveragePresentedDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single-filter forms that take both bounds explicitly, unlike the upper-only skill and
    ''' language forms at the top.
    ''' </summary>
    Public Function AveragePresentedDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AveragePresentedDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AveragePresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Worker that every overload above reaches. The parameter named ConversationType hides the
    ''' enum type name inside this body, so the name refers to the argument here. The result comes
    ''' from the cache when present; otherwise it is computed once and stored.
    ''' </summary>
    Public Function AveragePresentedDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Dim average As TimeSpan

            ' The bounds go into the key together with the five filters. Changing lower or upper
            ' therefore uses a different cache slot. Whether two calls hit the same entry depends
            ' on the key type's Equals and GetHashCode.
            Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

            ' On a hit the stored TimeSpan is returned as it is. This method never refreshes a
            ' stored entry, so later data for the same key does not show until the entry is
            ' removed or replaced.
            If AveragePresentedDurationResults.TryGetValue(key, average) = False Then

                ' The whole key is handed over, so filtering by time, agent, type, skill and
                ' language happens in getConversationResultData. Each returned entry's Value
                ' supplies the ConversationHistogram used below.
                Dim details = getConversationResultData(key)

                ' Average over an empty sequence throws InvalidOperationException, so the no-data
                ' case must be handled before averaging.
                If details.Count > 0 Then

                    ' Each entry's histogram gives its own mean inside lower..upper. The outer
                    ' Average then takes an unweighted mean of those tick values as a Double, so a
                    ' quiet entry weighs as much as a busy one. Example: entries averaging 10 s
                    ' and 20 s give 15 s whatever their volumes. CLng rounds half to even, so 3.5
                    ' ticks becomes 4 and 2.5 becomes 2.
                    average = New TimeSpan(CLng(details.Average(Function(x) x.Value.ConversationHistogram.AveragePresentedDuration(lower, upper).Ticks)))

                Else

                    ' Zero is cached like any other result. A key with no data therefore keeps
                    ' returning zero without calling getConversationResultData again.
                    average = TimeSpan.Zero

                End If

                ' AddOrUpdate is used rather than TryAdd. If another thread stored this key
                ' between the miss above and this point, the update lambda overwrites that value
                ' with this call's average, so the last writer wins. Either way, the value this
                ' call returns is the one it stored.
                AveragePresentedDurationResults.AddOrUpdate(key, average, Function(existingKey, existingValue) average)

            End If

        ' The same value is returned whether it came from the cache or was just computed.
        ' TimeSpan.Zero covers both "no matching data" and a real zero mean.
        Return average

    End Function

    ''' <summary>
    ''' Pushed overloads repeat the filter combinations used above. When no upper bound is given
    ''' they pass lower 0 and upper Integer.MaxValue, so this parameterless form applies no filter
    ''' and the widest range.
    ''' </summary>
    Public Function Pushed() As Integer
        Return Pushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time filter only; all other filters are Nothing or Undefined and the range is 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function Pushed(timeStamp As TimeStamp) As Integer
        Return Pushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return Pushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return Pushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return Pushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return Pushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Two- and three-filter combinations that include a timeStamp, each still using the full 0 to
    ''' Integer.MaxValue range.
    ''' </summary>
    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Pushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Pushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Pushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return Pushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Pushed(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Pushed(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Pushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Pushed(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Pushed(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Pushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Combinations without a timeStamp pass Nothing first and keep the full range.
    ''' </summary>
    Public Function Pushed(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Pushed(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Pushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(agent As Struct_Agent, language As Struct_Language) As Integer
        Return Pushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Pushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Pushed(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Pushed(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Pushed(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Combinations without timeStamp or agent, forwarded in the same fixed argument order.
    ''' </summary>
    Public Function Pushed(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Pushed(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(conversationType As ConversationType, language As Struct_Language) As Integer
        Return Pushed(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Pushed(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(skill As Struct_Skill, language As Struct_Language) As Integer
        Return Pushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter forms. Each supplies exactly one filter, with Undefined for the type unless
    ''' the type is the filter.
    ''' </summary>
    Public Function Pushed(agent As Struct_Agent) As Integer
        Return Pushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(conversationType As ConversationType) As Integer
        Return Pushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(skill As Struct_Skill) As Integer
        Return Pushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Pushed(language As Struct_Language) As Integer
        Return Pushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Upper bound only, lower fixed at 0. Pushed(Integer.MaxValue) is therefore the same call as
    ''' Pushed(). An Integer argument binds to this overload and a ConversationType value binds to
    ''' the conversation-type one, so callers should pass the intended type explicitly.
    ''' </summary>
    Public Function Pushed(upper As Integer) As Integer
        Return Pushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The overloads from here on add an explicit upper bound to the filter combinations while
    ''' keeping lower at 0.
    ''' </summary>
    Public Function Pushed(timeStamp As TimeStamp, upper As Integer) As Integer
        Return Pushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return Pushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return Pushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return Pushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return Pushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent and conversation type with an upper bound. Skill and language are left as Nothing.
    ''' </summary>
    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return Pushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return Pushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Pushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return Pushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Pushed(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Pushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Pushed(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Last upper-bounded combination. No Pushed overload in this file accepts a lower bound, so a
    ''' caller needing one must call the seven-argument form directly.
    ''' </summary>
    Public Function Pushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Pushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

End Class
