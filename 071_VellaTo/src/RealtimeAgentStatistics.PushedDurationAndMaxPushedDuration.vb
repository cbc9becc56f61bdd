' Adds to the partial RealtimeAgentStatistics class two families of queries over pushed
' conversation durations, narrowed by any mix of time stamp, agent, conversation type, skill and
' language. Each PushedDuration overload fills the criteria it does not take with Nothing, or with
' ConversationType.Undefined for the conversation type, and forwards to the seven-argument
' PushedDuration, the only member here with its own logic. That method builds a
' RealtimeAgentConversationStatisticsKey from all seven arguments and looks it up in the shared
' PushedDurationResults cache. On a miss it sums the histogram durations of the entries returned
' by getConversationResultData and stores the total. Each MaxPushedDuration overload defaults
' criteria the same way and forwards to the seven-argument MaxPushedDuration, with lower 0 and
' upper either Integer.MaxValue or the caller's value.
Option Explicit On
Option Strict On
Imports System.Linq
Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports ProtoBuf
Imports DevExpress.XtraScheduler
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics


#Region "Properties"

#Region "Pushed"

#End Region
#End Region


#Region "Public methods"

#Region "Pushed"

#Region "Duration"

#Region "With From, To and specific agent"

#Region "wildcards list"


    ''' <summary>
    ''' Time stamp, agent, conversation type and language are given, and skill is passed as Nothing.
    ''' lower and upper travel unchanged into the cache key and into each entry's histogram call, so
    ''' two calls that differ only in range are cached and computed separately.
    ''' </summary>
    Public Function PushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type and skill are given, and agent and language become Nothing.
    ''' The argument order in the forwarded call must match the seven-argument signature (agent
    ''' second, skill fourth, language fifth), because the Struct_ parameters are distinct types and
    ''' cannot be swapped.
    ''' </summary>
    Public Function PushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Like the overload above, but the language is also passed through instead of Nothing.
    ''' </summary>
    Public Function PushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Overloads are told apart only by their parameter type sequence, so a new overload whose
    ''' types repeat an existing sequence will not compile, even with different parameter names.
    ''' </summary>
    Public Function PushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' When the caller names no conversation type, ConversationType.Undefined is passed rather than
    ''' Nothing. That is the value that reaches the cache key in every overload that omits the type.
    ''' </summary>
    Public Function PushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The overloads from here on take no time stamp and pass Nothing in its place. In Visual
    ''' Basic, Nothing is the default value of the parameter's type.
    ''' </summary>
    Public Function PushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Agent and skill are given. Conversation type falls back to Undefined, and time stamp and
    ''' language become Nothing.
    ''' </summary>
    Public Function PushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Agent and language are given. Skill and time stamp become Nothing and conversation type
    ''' becomes Undefined.
    ''' </summary>
    Public Function PushedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language are given. Of the five criteria, only time stamp and conversation
    ''' type are defaulted.
    ''' </summary>
    Public Function PushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and skill are given. Time stamp and language become Nothing.
    ''' </summary>
    Public Function PushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and language are given. Time stamp and skill become Nothing.
    ''' </summary>
    Public Function PushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every criterion except the time stamp is given, so only timeStamp is replaced with Nothing
    ''' in the key.
    ''' </summary>
    Public Function PushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' No agent or time stamp is given, so both become Nothing alongside the missing language.
    ''' </summary>
    Public Function PushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function PushedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Conversation type, skill and language are given. Agent and time stamp become Nothing.
    ''' </summary>
    Public Function PushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language only. Agent and time stamp become Nothing and conversation type becomes
    ''' Undefined.
    ''' </summary>
    Public Function PushedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
#End Region
    ''' <summary>
    ''' Single-agent form. Every other criterion is defaulted, so the total covers whatever
    ''' getConversationResultData selects for a key that sets only the agent and the range.
    ''' </summary>
    Public Function PushedDuration(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

#Region "wildcards list"
    ''' <summary>
    ''' Conversation type alone. The four Struct and TimeStamp criteria are all Nothing.
    ''' </summary>
    Public Function PushedDuration(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill alone. Conversation type becomes Undefined and the other criteria become Nothing.
    ''' </summary>
    Public Function PushedDuration(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language alone, defaulted the same way as the skill-only form.
    ''' </summary>
    Public Function PushedDuration(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return PushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
#End Region

    ''' <summary>
    ''' Core of the PushedDuration family, which caches results and computes them on a miss. The
    ''' parameter named ConversationType shares its name with the ConversationType type, so inside
    ''' this body that name refers to the argument. The result is a TimeSpan equal to the sum of
    ''' each selected entry's histogram duration between lower and upper.
    ''' </summary>
    Public Function PushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        ' TryGetValue fills this on a cache hit. On a miss, one of the two branches below assigns
        ' it before it is stored and returned.
        Dim result As TimeSpan
        ' The same key object serves both as the cache lookup key and as the selection handed to
        ' getConversationResultData, so the cached value and the computed value always refer to
        ' the same criteria.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a hit the stored value is returned as is, without reading the statistics data again.
        ' This method never removes or refreshes an entry.
        If Not PushedDurationResults.TryGetValue(key, result) Then
            ' Selects the key/entry pairs for this key. Each entry's ConversationHistogram is then
            ' asked for its own pushed duration over the same lower and upper.
            Dim data As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
            ' An empty selection takes the else branch and yields TimeSpan.Zero. A non-empty one
            ' is enumerated a second time by Sum below.
            If data.Count() > 0 Then
                ' Ticks are summed as a Long and turned back into a TimeSpan. For example, entries
                ' giving 90 s and 30 s contribute 900,000,000 and 300,000,000 ticks, a sum of
                ' 1,200,000,000 ticks, which is 2 minutes. LINQ's Sum over Long values is checked
                ' arithmetic, so a total beyond Long.MaxValue ticks raises OverflowException
                ' instead of wrapping, and nothing is cached for that key.
                result = New TimeSpan(data.Sum(Function(entry) entry.Value.ConversationHistogram.PushedDuration(lower, upper).Ticks))
            Else
                ' Zero is also cached below, so a key with no data is not queried again on later
                ' calls.
                result = TimeSpan.Zero
            End If
            ' Because the update function returns result, if another caller stored a value for
            ' this key between TryGetValue and this line, that value is overwritten by this call's
            ' result rather than kept.
            PushedDurationResults.AddOrUpdate(key, result, Function(existingKey, existingValue) result)
        End If
        Return result
    End Function
#End Region

#End Region

#Region "MaxDuration"

    ''' <summary>
    ''' No-argument form. Every criterion is defaulted and the range runs from 0 to
    ''' Integer.MaxValue, the widest span an Integer upper allows.
    ''' </summary>
    Public Function MaxPushedDuration() As TimeSpan

        Return MaxPushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The overloads up to the upper-limit region take no range. Each passes the fixed lower 0 and
    ''' upper Integer.MaxValue, and defaults missing criteria as the PushedDuration overloads do,
    ''' with Nothing, or Undefined for the conversation type.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and agent are given. Conversation type becomes Undefined, and skill and language
    ''' become Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and conversation type are given. Agent, skill and language become Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent and conversation type are given. Skill and language become Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent, skill and language are given. Only the conversation type is defaulted, to
    ''' Undefined.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent, conversation type and skill are given. Only the language becomes Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type, skill and language are given. Only the agent becomes Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The overloads from here to the upper-limit region omit the time stamp and pass Nothing in
    ''' its place, together with the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, skill and language are given. Conversation type is Undefined and time stamp is
    ''' Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every criterion except the time stamp is given, so only timeStamp is Nothing in the
    ''' forwarded call.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxPushedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language only. Agent and time stamp become Nothing and conversation type becomes
    ''' Undefined.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-criterion forms follow. Each sets one criterion and defaults the other four, still
    ''' over the full range.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal conversationType As ConversationType) As TimeSpan

        Return MaxPushedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal skill As Struct_Skill) As TimeSpan

        Return MaxPushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxPushedDuration(ByVal language As Struct_Language) As TimeSpan

        Return MaxPushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

#Region "With upper limit"

    ''' <summary>
    ''' The upper-limit forms mirror the ones above but take upper from the caller, while lower
    ''' stays fixed at 0. For example, MaxPushedDuration(timeStamp, agent, 30) forwards (timeStamp,
    ''' agent, Undefined, Nothing, Nothing, 0, 30).
    ''' </summary>
    Public Function MaxPushedDuration(ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp with a caller-supplied upper. All other criteria are defaulted.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type and upper are given. Agent, skill and language become Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent, conversation type and upper are given. Skill and language become Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent, skill, language and upper are given. Only the conversation type is
    ''' defaulted, to Undefined.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent, conversation type, skill and upper are given. Only the language becomes
    ''' Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type, skill, language and upper are given. Only the agent becomes
    ''' Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' The remaining upper-limit forms take no time stamp and pass Nothing for it, keeping lower at
    ''' 0.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, skill, language and upper are given. Conversation type becomes Undefined and time
    ''' stamp becomes Nothing.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxPushedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' The widest upper-limit form without a time stamp. Every criterion but the time stamp is
    ''' passed through, with lower still 0.
    ''' </summary>
    Public Function MaxPushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        ' The only value this overload adds is Nothing for the time stamp. The caller's upper
        ' reaches the seven-argument MaxPushedDuration unchanged.
        Return MaxPushedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
#End Region

#End Region

#End Region

#End Region

End Class
