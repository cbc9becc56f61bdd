' Answers queries for the largest unique-on-hold figure across matching conversation statistics,
' and provides the matching MinUniqueOnHold entry points. Every MaxUniqueOnHold overload fills in
' the filters it omits and forwards to the seven-argument version: Nothing for time stamp, agent,
' skill and language, ConversationType.Undefined for the type, and 0 for the lower bound. That
' version first looks the combination up in MaxUniqueOnHoldResults. On a miss it takes the maximum
' of each matching entry's histogram result for the same bounds and stores it, so a later
' identical query skips the data scan. MinUniqueOnHold overloads forward the same way, always with
' bounds 0 to Integer.MaxValue.
Imports System.Linq
Imports VellaTo.GeneralDefinitions
Partial Public Class RealtimeAgentStatistics

#Region "MaxUniqueOnHold"
    ''' <summary>
    ''' Upper-only overloads like this one pass 0 as the lower bound, so each histogram is queried
    ''' from zero upward; ConversationType.Undefined is passed wherever no type is given.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, type and skill are given and language is left as Nothing; because the key is built
    ''' from every argument, a call with a language and otherwise equal values builds a different
    ''' key.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' No agent is given, so Nothing goes into the agent slot of both the key and the data lookup
    ''' rather than any particular agent.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here the overloads omit the time stamp and forward Nothing in its place; the upper
    ''' bound is still required and the lower bound becomes 0.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are given while the type is forwarded as
    ''' ConversationType.Undefined; the result is cached under this exact combination of arguments.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type-led overloads pass Nothing for both the time stamp and the agent.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Single-filter overloads differ only in the type of their first parameter, so the declared
    ''' type of the argument alone decides which filter slot it fills.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill with an upper bound only; this is the same as calling the core method with lower 0 and
    ''' every other filter defaulted.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(language As Struct_Language, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Two Integers bind here as lower and upper, because no other two-argument form takes an
    ''' Integer first; for example MaxUniqueOnHold(2, 8) queries with bounds 2 and 8 and no filters.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads from here take both bounds explicitly, so the caller can narrow the range handed
    ''' to each histogram instead of starting at 0.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The type is skipped while skill and language are given, so ConversationType.Undefined goes
    ''' in the third position; the core call's order is time stamp, agent, type, skill, language,
    ''' lower, upper.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Positional mapping is all that happens here: skill goes to the fourth slot and the omitted
    ''' language is passed as Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' These time-stamp-free variants also pass Nothing for the time stamp, as the upper-only forms
    ''' do, so a bounded and an unbounded query built from the same filters differ only in lower.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp is forwarded; the result is exactly what the core method
    ''' returns for timeStamp Nothing with these values.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with explicit bounds; agent and time stamp are Nothing and the type is
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function MaxUniqueOnHold(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Like every wrapper above, this adds no logic of its own, so any change to caching or
    ''' aggregation has to be made in the seven-argument method below.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' All MaxUniqueOnHold overloads end here; this method computes the value from conversation
    ''' data once per key and serves repeats from the cache.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType,
                             skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' On a hit, TryGetValue fills ret through its ByRef argument; on a miss ret is assigned
        ' below before it is returned.
        Dim ret As Integer
        ' The key holds all seven arguments, including both bounds, and is used both as the cache
        ' key and as the selector passed to getConversationResultData.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' The cache is checked first; a hit returns the stored value without reading any
        ' conversation data.
        Dim exists As Boolean = MaxUniqueOnHoldResults.TryGetValue(key, ret)
        If Not exists Then
            ' Gets the entries that match the key; each one is read through its Value's
            ' ConversationHistogram below.
            Dim data = getConversationResultData(key)
            ' Enumerable.Max over an empty sequence of non-nullable Integers throws
            ' InvalidOperationException, so this count check is what turns no matching data into a
            ' result of 0.
            If data.Count > 0 Then
                ' Each histogram reports its own MaxUniqueOnHold within the same lower and upper
                ' bounds, and the largest report wins; three entries reporting 2, 7 and 4 for
                ' bounds 0 to 10 give 7.
                ret = data.Max(Function(x) x.Value.ConversationHistogram.MaxUniqueOnHold(lower, upper))
            Else
                ' A 0 for no matching data is cached like any other result, so repeated identical
                ' queries keep returning 0 without reading the data again.
                ret = 0
            End If
            ' The update function returns ret, so if an entry for this key already exists it is
            ' replaced by the value just computed rather than causing a failure.
            MaxUniqueOnHoldResults.AddOrUpdate(key, ret, Function(kvp, v) ret)
        End If
        ' Whether it came from the cache or was just computed, the same key yields the same number
        ' for as long as its cache entry stays unchanged.
        Return ret
    End Function
#End Region

#Region "MinUniqueOnHold"
    ''' <summary>
    ''' MinUniqueOnHold overloads take no bounds; each passes 0 and Integer.MaxValue, the full
    ''' non-negative Integer range, to the seven-argument MinUniqueOnHold.
    ''' </summary>
    Public Function MinUniqueOnHold() As Integer
        Return MinUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only a time stamp is given, so the other filters are defaulted: Nothing for agent, skill and
    ''' language, and ConversationType.Undefined for the type.
    ''' </summary>
    Public Function MinUniqueOnHold(timeStamp As TimeStamp) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The range is fixed in these forms, so a caller that needs bounds other than 0 to
    ''' Integer.MaxValue has to call the seven-argument form directly.
    ''' </summary>
    Public Function MinUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MinUniqueOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Argument order matches the Max wrappers: skill comes before language both in the parameter
    ''' list and in the forwarded call.
    ''' </summary>
    Public Function MinUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniqueOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniqueOnHold(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Forms that put a conversation type right after the time stamp leave the agent as Nothing.
    ''' </summary>
    Public Function MinUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time-stamp-free forms begin here and pass Nothing as the first argument.
    ''' </summary>
    Public Function MinUniqueOnHold(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MinUniqueOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MinUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(agent As Struct_Agent, language As Struct_Language) As Integer
        Return MinUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, type and skill are filtered; time stamp and language are passed as Nothing, and the
    ''' bounds are again 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinUniqueOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniqueOnHold(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function


#End Region


End Class
