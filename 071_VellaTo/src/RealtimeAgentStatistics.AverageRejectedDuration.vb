' Answers queries for the average duration of rejected conversations, narrowed by any mix of time
' stamp, agent, conversation type, skill, language and a lower/upper bound pair, and offers a
' parallel set of UniqueRejected overloads. Every AverageRejectedDuration overload fills the
' filters it does not take with Nothing, ConversationType.Undefined or a lower bound of 0, then
' forwards to the seven-argument form. That form builds a RealtimeAgentConversationStatisticsKey
' and returns a value already held in AverageRejectedDurationResults for an equal key. On a miss
' it averages the histogram results that getConversationResultData yields for the key and stores
' the outcome under that key. The UniqueRejected overloads forward the same way to a
' seven-argument UniqueRejected, defaulting the bounds to 0 and Int32.MaxValue unless upper is
' supplied.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region " Properties "

#Region " AverageRejectedDuration "

    ''' <summary>
    ''' Overloads without a lower bound always pass 0 for it and Nothing for the time stamp, so none
    ''' of them can narrow by time; a caller needing a time stamp must use a form that also takes
    ''' lower%. The agent forms here pass the agent through unchanged and fill only the skill or
    ''' language slot they lack with Nothing.
    ''' </summary>
    Public Function AverageRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper%)
    End Function
    Public Function AverageRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper%)
    End Function
    Public Function AverageRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, agent, conversationType, skill, language, 0, upper%)
    End Function
    ''' <summary>
    ''' Same pattern without an agent: the agent slot gets Nothing, and skill or language is
    ''' forwarded as given, so both can be set together through the three-filter form below.
    ''' </summary>
    Public Function AverageRejectedDuration(conversationType As ConversationType, skill As Struct_Skill, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper%)
    End Function
    Public Function AverageRejectedDuration(conversationType As ConversationType, language As Struct_Language, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper%)
    End Function
    Public Function AverageRejectedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper%)
    End Function
    ''' <summary>
    ''' Where no conversation type is taken, that slot receives ConversationType.Undefined and never
    ''' Nothing; this and the next few overloads keep lower at 0 and take only upper% from the
    ''' caller.
    ''' </summary>
    Public Function AverageRejectedDuration(skill As Struct_Skill, language As Struct_Language, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper%)
    End Function
    ''' <summary>
    ''' Single-filter forms: exactly one of agent, conversation type, skill or language reaches the
    ''' key and everything else is defaulted, so two calls with the same filter but different upper%
    ''' build different keys and get separate cache entries.
    ''' </summary>
    Public Function AverageRejectedDuration(agent As Struct_Agent, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper%)
    End Function
    Public Function AverageRejectedDuration(conversationType As ConversationType, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper%)
    End Function
    Public Function AverageRejectedDuration(skill As Struct_Skill, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper%)
    End Function
    Public Function AverageRejectedDuration(language As Struct_Language, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper%)
    End Function
    ''' <summary>
    ''' Both bounds and no filter at all: every filter slot is defaulted, so the key differs from
    ''' others only by lower% and upper%. For example, bounds (0, 30) and (0, 60) are computed and
    ''' cached as two distinct results.
    ''' </summary>
    Public Function AverageRejectedDuration(lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower%, upper%)
    End Function
    ''' <summary>
    ''' From here on every overload takes both bounds, and the time-stamp forms are the only
    ''' AverageRejectedDuration overloads that can put a time stamp into the key.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower%, upper%)
    End Function
    ''' <summary>
    ''' Two- and three-filter time-stamp combinations all follow one rule: each parameter present is
    ''' forwarded into its fixed slot, a missing conversation type becomes
    ''' ConversationType.Undefined, and a missing agent, skill or language becomes Nothing.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, agent, conversationType, skill, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, agent, conversationType, Nothing, language, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, Nothing, conversationType, skill, language, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower%, upper%)
    End Function
    ''' <summary>
    ''' Agent-first forms without a time stamp: the time-stamp slot gets Nothing, and the parameter
    ''' order matches the order of the key constructor's arguments, which keeps each forwarding line
    ''' a straight copy.
    ''' </summary>
    Public Function AverageRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(agent As Struct_Agent, skill As Struct_Skill, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(agent As Struct_Agent, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, agent, conversationType, skill, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, agent, conversationType, Nothing, language, lower%, upper%)
    End Function
    ''' <summary>
    ''' The widest form short of the full one: every filter except the time stamp is passed straight
    ''' through.
    ''' </summary>
    Public Function AverageRejectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, agent, conversationType, skill, language, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(conversationType As ConversationType, skill As Struct_Skill, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(conversationType As ConversationType, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, conversationType, Nothing, language, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, conversationType, skill, language, lower%, upper%)
    End Function
    ''' <summary>
    ''' Skill and language together with both bounds; agent and time stamp get Nothing and the type
    ''' becomes ConversationType.Undefined.
    ''' </summary>
    Public Function AverageRejectedDuration(skill As Struct_Skill, language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower%, upper%)
    End Function
    ''' <summary>
    ''' These last four mirror the single-filter overloads above but take lower% from the caller
    ''' instead of fixing it at 0.
    ''' </summary>
    Public Function AverageRejectedDuration(agent As Struct_Agent, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(conversationType As ConversationType, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(skill As Struct_Skill, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower%, upper%)
    End Function
    Public Function AverageRejectedDuration(language As Struct_Language, lower%, upper% ) As TimeSpan
        Return Me.AverageRejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower%, upper%)
    End Function
    ''' <summary>
    ''' Every AverageRejectedDuration overload above ends here. Once a key's result has been stored,
    ''' later calls with an equal key return that TimeSpan without consulting
    ''' getConversationResultData again, and nothing in this file removes or refreshes an entry, so
    ''' the stored value stays until something else changes AverageRejectedDurationResults.
    ''' </summary>
    Public Function AverageRejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower%, upper% ) As TimeSpan
        ' The key holds all seven arguments, bounds included, and serves both as the cache key and
        ' as the query passed to getConversationResultData, so the stored value and the data it
        ' was computed from refer to the same filters.
        Dim conversationKey = New RealtimeAgentConversationStatisticsKey( _
            timeStamp,
            agent,
            conversationType,
            skill,
            language,
            lower%,
            upper%)

        ' Receives the cached value when TryGetValue succeeds; otherwise it is assigned in one of
        ' the two branches below before being stored and returned.
        Dim AverageResult As TimeSpan
        ' Lookup and store are separate steps, so two calls racing on the same missing key can
        ' both compute the average; the AddOrUpdate below keeps whichever result is written last.
        If Not Me.AverageRejectedDurationResults.TryGetValue(conversationKey, AverageResult) Then
            ' Only reached on a cache miss; Results is read for its Count and for entries whose
            ' Value carries a ConversationHistogram.
            Dim Results = Me.getConversationResultData(conversationKey)

            ' The result is the unweighted mean of each entry's own average rejected duration
            ' between lower% and upper%, taken in ticks: entries averaging 2 s, 4 s and 9 s give
            ' (20,000,000 + 40,000,000 + 90,000,000) / 3 = 50,000,000 ticks, or 5 s, however many
            ' rejections each entry holds. Average yields a Double, which CLng rounds to whole
            ' ticks, so entries of 1, 1 and 2 ticks give 1.33 and then 1 tick.
            If Results.Count > 0 Then
                'Überlauf von average verhindern
                AverageResult = TimeSpan.FromTicks(CLng(Results.Average(Function(entry) entry.Value.ConversationHistogram.AverageRejectedDuration(lower%, upper%).Ticks)))
            Else
                ' No matching entries gives TimeSpan.Zero, which is stored like any other value,
                ' so an empty result cannot be told apart from a genuine zero average once cached.
                AverageResult = TimeSpan.Zero
            End If
            ' The update factory ignores the value already present and returns this call's result,
            ' so an entry written meanwhile by a racing call is overwritten rather than kept.
            Me.AverageRejectedDurationResults.AddOrUpdate(conversationKey, AverageResult, Function(key, value) AverageResult)
        End If

        ' Either the cached value or the freshly stored one; the caller cannot tell which.
        Return AverageResult
    End Function
#End Region

    ''' <summary>
    ''' No arguments: every filter defaulted and the bounds set to 0 and Int32.MaxValue, the widest
    ''' range an Integer allows.
    ''' </summary>
    Public Function UniqueRejected() As Integer
        Return Me.UniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Filter-only UniqueRejected forms never take bounds; each fixes them at 0 and Int32.MaxValue
    ''' and fills the missing filters the same way the AverageRejectedDuration overloads do.
    ''' </summary>
    Public Function UniqueRejected(timeStamp As TimeStamp) As Integer
        Return Me.UniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return Me.UniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return Me.UniqueRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return Me.UniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return Me.UniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Multi-filter time-stamp forms: a missing type becomes ConversationType.Undefined, a missing
    ''' agent, skill or language becomes Nothing.
    ''' </summary>
    Public Function UniqueRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Me.UniqueRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Me.UniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.UniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return Me.UniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Me.UniqueRejected(timeStamp, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Me.UniqueRejected(timeStamp, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Me.UniqueRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.UniqueRejected(timeStamp, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Me.UniqueRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.UniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Without a time stamp the first slot gets Nothing; agent, type, skill and language follow in
    ''' the same order as the key.
    ''' </summary>
    Public Function UniqueRejected(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Me.UniqueRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Me.UniqueRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(agent As Struct_Agent, language As Struct_Language) As Integer
        Return Me.UniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.UniqueRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Me.UniqueRejected(Nothing, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Me.UniqueRejected(Nothing, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.UniqueRejected(Nothing, agent, conversationType, skill, language, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Me.UniqueRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(conversationType As ConversationType, language As Struct_Language) As Integer
        Return Me.UniqueRejected(Nothing, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.UniqueRejected(Nothing, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.UniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Single-filter forms, each with the full bound range.
    ''' </summary>
    Public Function UniqueRejected(agent As Struct_Agent) As Integer
        Return Me.UniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(conversationType As ConversationType) As Integer
        Return Me.UniqueRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(skill As Struct_Skill) As Integer
        Return Me.UniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function UniqueRejected(language As Struct_Language) As Integer
        Return Me.UniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Only these two UniqueRejected overloads let the caller set a bound: upper comes from the
    ''' caller while lower stays 0, so UniqueRejected(60) passes 0 and 60 as the bounds with no
    ''' filter.
    ''' </summary>
    Public Function UniqueRejected(upper%) As Integer
        Return Me.UniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' As above with a time stamp; no UniqueRejected overload combines a caller-set bound with an
    ''' agent, type, skill or language filter.
    ''' </summary>
    Public Function UniqueRejected(timeStamp As TimeStamp, upper%) As Integer
        Return Me.UniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
#End Region

End Class
