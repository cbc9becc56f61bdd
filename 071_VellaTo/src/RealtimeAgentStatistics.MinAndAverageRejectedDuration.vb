' Answers minimum and average rejected-duration queries over the realtime agent statistics,
' narrowed by any mix of time stamp, agent, conversation type, skill and language, plus a
' lower/upper bound pair. Every short overload only fills the omitted filters with Nothing or
' ConversationType.Undefined and forwards to a seven-parameter overload, so the behaviour lives in
' those full overloads. For the minimum, the full overload builds a
' RealtimeAgentConversationStatisticsKey and answers from MinRejectedDurationResults when it
' already holds that key. Otherwise it asks getConversationResultData for the matching entries,
' takes the smallest histogram minimum and stores it under the key. The average overloads always
' pass lower as 0, and pass upper as Integer.MaxValue unless the caller supplies one.
Imports System.Xml.Serialization
Imports ProtoBuf
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Rejected"

    ''' <summary>
    ''' Agent and skill under a time stamp, with language forwarded as Nothing. lower and upper pass
    ''' through unchanged and become part of the cache key, so a call with (0, 10) and one with (0,
    ''' 20) are computed and cached separately.
    ''' </summary>
    Public Function MinRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Same as the skill variant above but filtered by language, with skill forwarded as Nothing;
    ''' the differing parameter types Struct_Skill and Struct_Language are what let both overloads
    ''' share the rest of the signature.
    ''' </summary>
    Public Function MinRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' No agent parameter, so Nothing goes into the agent slot of the key and of the data query.
    ''' </summary>
    Public Function MinRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type, skill and language together; only the agent is left as
    ''' Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Like the overload above without the skill, which is forwarded as Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' No conversation type is taken here, so ConversationType.Undefined is forwarded in its place;
    ''' a key built this way differs from one built with any other conversation type value.
    ''' </summary>
    Public Function MinRejectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads from here on take no time stamp, so Nothing fills the time stamp slot. A call with
    ''' a time stamp and one without build different keys and are cached apart even when every other
    ''' filter matches.
    ''' </summary>
    Public Function MinRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and skill only; conversation type goes through as Undefined and language as Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and language only; conversation type goes through as Undefined and skill as Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with the conversation type fixed to Undefined.
    ''' </summary>
    Public Function MinRejectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill; language is forwarded as Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and language; skill is forwarded as Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The fullest overload without a time stamp: every filter except the time stamp is forwarded
    ''' as given.
    ''' </summary>
    Public Function MinRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Neither time stamp nor agent; both reach the key as Nothing, together with the language.
    ''' </summary>
    Public Function MinRejectedDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinRejectedDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language with no time stamp or agent.
    ''' </summary>
    Public Function MinRejectedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language only; conversation type is forced to Undefined and both time stamp and
    ''' agent are Nothing.
    ''' </summary>
    Public Function MinRejectedDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Worked example: calling this with agent A, lower 0 and upper 10 forwards (Nothing, A,
    ''' Undefined, Nothing, Nothing, 0, 10), and that exact tuple becomes the cache key.
    ''' </summary>
    Public Function MinRejectedDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Single-filter overloads: each forwards one filter and leaves the other three as Nothing or
    ''' Undefined.
    ''' </summary>
    Public Function MinRejectedDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinRejectedDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinRejectedDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinRejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Central computation for every minimum overload above. The result depends on all seven
    ''' arguments through the key, and lower and upper are also handed to each entry's histogram, so
    ''' the bounds decide both which cached value is used and how each entry computes its own
    ''' minimum.
    ''' </summary>
    Public Function MinRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Dim iResult As TimeSpan
        Dim ConversationResultKey As RealtimeAgentConversationStatisticsKey

        ' The key is built first because it serves twice: as the lookup key for the cached results
        ' and as the description of which entries getConversationResultData returns.
        ConversationResultKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a cache hit TryGetValue fills iResult and the statistics are not read again, so the
        ' stored value is returned as it was first computed.
        If Not MinRejectedDurationResults.TryGetValue(ConversationResultKey, iResult) Then

            Dim AllDurationDictionary As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))
            ' Entries selected for this key; each carries its own ConversationHistogram that is
            ' asked for a minimum below.
            AllDurationDictionary = getConversationResultData(ConversationResultKey)
            ' This guard is needed because Enumerable.Min over TimeSpan values throws
            ' InvalidOperationException on an empty sequence. Count on a plain IEnumerable may
            ' walk the whole sequence, and Min then walks it again.
            If AllDurationDictionary.Count > 0 Then
                ' Each entry reports its own minimum within lower..upper and the smallest of those
                ' wins; for example entries reporting 00:00:12, 00:00:05 and 00:00:30 give
                ' 00:00:05.
                iResult = AllDurationDictionary.Min(Function(x) x.Value.ConversationHistogram.MinRejectedDuration(lower, upper))
            Else
                ' With no matching entries the result is zero. That zero is cached below like any
                ' other result, so by value alone a caller cannot tell no data from a real zero
                ' minimum.
                iResult = TimeSpan.Zero
            End If

            ' Stores the result for later calls with an equal key. If another caller stored the
            ' same key between the TryGetValue above and this line, the update function overwrites
            ' that value with this call's result rather than keeping the older one.
            MinRejectedDurationResults.AddOrUpdate(ConversationResultKey, iResult, Function(key, oldValue) iResult)

        End If

        ' Either the cached value or the freshly computed one, and TimeSpan.Zero when nothing
        ' matched.
        Return iResult

    End Function

    ''' <summary>
    ''' Widest average query: every filter is omitted and the bounds are 0 and Integer.MaxValue, the
    ''' largest range an Integer upper bound can express.
    ''' </summary>
    Public Function AverageRejectedDuration() As TimeSpan

        Return AverageRejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function


    ''' <summary>
    ''' Same full range, narrowed only by the time stamp.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp and agent, with conversation type Undefined and skill and language Nothing.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp and conversation type; the agent, skill and language slots stay Nothing.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Skill and language variants are told apart only by their parameter types, as in the minimum
    ''' overloads.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type; skill and language are Nothing and the bounds are
    ''' the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Agent, skill and language with no conversation type, which goes through as Undefined.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Every filter except language, which is forwarded as Nothing.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' No agent here; conversation type and skill are forwarded with the time stamp.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Skill and language under a time stamp, with agent Nothing and conversation type Undefined.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Overloads without a time stamp start here; Nothing fills the time stamp slot, so these
    ''' results stay separate from the time-stamped ones.
    ''' </summary>
    Public Function AverageRejectedDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan

        Return AverageRejectedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan

        Return AverageRejectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Agent, skill and language with the conversation type forced to Undefined.
    ''' </summary>
    Public Function AverageRejectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

        Return AverageRejectedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The fullest average without a time stamp or an upper bound: agent, conversation type, skill
    ''' and language all pass through.
    ''' </summary>
    Public Function AverageRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

        Return AverageRejectedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Skill and language only, with neither time stamp nor agent.
    ''' </summary>
    Public Function AverageRejectedDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Single-filter averages: one filter is forwarded and the other three are Nothing or
    ''' Undefined, over the full bound range.
    ''' </summary>
    Public Function AverageRejectedDuration(agent As Struct_Agent) As TimeSpan

        Return AverageRejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(conversationType As ConversationType) As TimeSpan

        Return AverageRejectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(skill As Struct_Skill) As TimeSpan

        Return AverageRejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function AverageRejectedDuration(language As Struct_Language) As TimeSpan

        Return AverageRejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Upper-bound variants start here: the caller's upper replaces Integer.MaxValue while lower
    ''' stays 0. For example AverageRejectedDuration(5) forwards (Nothing, Nothing, Undefined,
    ''' Nothing, Nothing, 0, 5).
    ''' </summary>
    Public Function AverageRejectedDuration(upper As Integer) As TimeSpan

        Return AverageRejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp with a caller-chosen upper bound and every other filter omitted.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type, bounded by upper; skill and language are Nothing.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Agent, skill and language under a time stamp, with conversation type Undefined and the range
    ''' 0 to upper.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Every filter but language, which goes through as Nothing, with the range 0 to upper.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Conversation type, skill and language under a time stamp, with no agent and the range 0 to
    ''' upper.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    Public Function AverageRejectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Upper-bound variants without a time stamp; Nothing fills the time stamp slot just as in the
    ''' unbounded overloads.
    ''' </summary>
    Public Function AverageRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function

    Public Function AverageRejectedDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    Public Function AverageRejectedDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Agent, skill and language with upper; conversation type is Undefined, time stamp Nothing and
    ''' lower fixed at 0.
    ''' </summary>
    Public Function AverageRejectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        Return AverageRejectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

#End Region

End Class
