' Answers "smallest unique on-hold count" queries for RealtimeAgentStatistics, filtered by any mix
' of time stamp, agent, conversation type, skill, language and a lower/upper bound pair. Every
' MinUniqueOnHold overload fills the filters it does not take with fixed defaults and forwards to
' the seven-argument version, which holds all of the logic. The defaults are Nothing for time
' stamp, agent, skill and language, ConversationType.Undefined for the type, and 0 and
' Integer.MaxValue for the bounds. That version packs all seven values into a
' RealtimeAgentConversationStatisticsKey, answers a repeat query from the MinUniqueOnHoldResults
' cache, and otherwise fetches entries through getConversationResultData and takes the minimum
' over each entry's histogram. The AverageUniqueOnHold overloads at the end fill defaults the same
' way for an average returned as Double.
Imports VellaTo.GeneralDefinitions
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

#Region "MinUniqueOnHold"

    ''' <summary>
    ''' returns the minimum of the Number of Unique On Hold on this day per agent for this conversation type
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal language As Struct_Language) As Integer
        ' Passes Nothing for the time stamp and skill and the widest bound range, 0 to
        ' Integer.MaxValue, so only agent, conversation type and language narrow the query.
        Return MinUniqueOnHold(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Same as the previous overload but with a skill filter added; the time stamp stays Nothing
    ''' and the bounds stay 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinUniqueOnHold(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No agent is given, so Nothing fills that slot and the minimum is taken over whatever entries
    ''' match the type and skill for any agent.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal conversationType As conversationType, ByVal skill As Struct_Skill) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(ByVal conversationType As conversationType, ByVal language As Struct_Language) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(ByVal conversationType As conversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        ' No conversation type is taken here, so ConversationType.Undefined fills that slot. The
        ' name resolves to the enum because this overload has no parameter called
        ' conversationType.
        Return MinUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the agent narrows this query; every other filter gets its default, including
    ''' ConversationType.Undefined for the type.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent) As Integer
        Return MinUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(ByVal conversationType As conversationType) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(ByVal skill As Struct_Skill) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueOnHold(ByVal language As Struct_Language) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A single Integer argument is read as the upper bound, with the lower bound fixed at 0. For
    ''' example, MinUniqueOnHold(5) forwards lower 0 and upper 5. The two-Integer overload further
    ''' down is the one that sets a lower bound.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads that begin with a time stamp but take only an upper bound pass 0 as the lower
    ''' bound, like the ones without a time stamp.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The parameter here is spelled ConversationType. VB names are case-insensitive, so inside
    ''' this method that name means the parameter and not the enum type, and the call forwards the
    ''' caller's value rather than Undefined.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal ConversationType As conversationType, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The agent and the conversation type are both set, while skill and language are Nothing. A
    ''' call with a time stamp, agent X, type T and upper 10 reaches the core as (timeStamp, X, T,
    ''' Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Because the parameter spelled ConversationType hides the enum here, this overload forwards
    ''' the caller's type and does not use Undefined.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal ConversationType As conversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal ConversationType As conversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType, skill, language, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal ConversationType As conversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads from here on take no time stamp and pass Nothing in its place, still with lower 0
    ''' and the caller's upper bound.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the fullest overload without a time stamp or a lower bound, so only those two slots
    ''' get defaults, Nothing and 0.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal conversationType As conversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal conversationType As conversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal conversationType As conversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent plus upper bound only. For example, (agent, 3) reaches the core as (Nothing, agent,
    ''' Undefined, Nothing, Nothing, 0, 3).
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal conversationType As conversationType, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Both bounds are given, e.g. MinUniqueOnHold(2, 10) forwards lower 2 and upper 10 with every
    ''' other filter unset. The bounds are part of the cache key, so (2, 10) and (0, 10) are cached
    ''' as separate results.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here on, every overload takes both lower and upper and forwards them unchanged; only
    ''' the unnamed filters get defaults.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal ConversationType As conversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The parameter spelled ConversationType is forwarded as the type filter; this is the same
    ''' name-hiding as in the other overloads that use that spelling.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As conversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As conversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, agent, ConversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal ConversationType As conversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal ConversationType As conversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType, skill, language, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal ConversationType As conversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The lower-and-upper overloads without a time stamp pass Nothing for it, as the upper-only
    ''' ones above do.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp is supplied here, so only that slot defaults to Nothing.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As conversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal conversationType As conversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal conversationType As conversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal conversationType As conversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' For example, (agent, 1, 5) reaches the core as (Nothing, agent, Undefined, Nothing, Nothing,
    ''' 1, 5).
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal conversationType As conversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinUniqueOnHold(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language plus both bounds; this is the last forwarding overload of MinUniqueOnHold.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Core query that all the overloads above reach. It returns the cached value for an identical
    ''' set of seven arguments. Otherwise it computes the minimum over the fetched entries, or 0
    ''' when there are none, stores that value under the same key and returns it.
    ''' </summary>
    Public Function MinUniqueOnHold(ByVal timeStamp As timeStamp,
                                    ByVal agent As Struct_Agent,
                                    ByVal ConversationType As conversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer


        ' Starts at the Integer default of 0. On a cache hit, TryGetValue writes the stored value
        ' into it through its ByRef argument.
        Dim result As Integer
        ' The key carries all seven arguments. Two calls that differ in any one of them, including
        ' only in lower or upper, look up and store separate cache entries.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a hit, the stored value is returned as is and getConversationResultData is not
        ' called.
        If MinUniqueOnHoldResults.TryGetValue(key, result) = False Then
            ' The bounds reach the data in two places: they are inside the key handed to
            ' getConversationResultData, and they are passed again to each histogram's own
            ' MinUniqueOnHold below.
            Dim res = getConversationResultData(key)
            ' LINQ Min throws InvalidOperationException on an empty sequence, so this check is
            ' needed. Without it, a filter that matches nothing would throw instead of giving 0.
            If res.Count > 0 Then
                ' Takes the lowest unique on-hold count among the returned entries. For values 3,
                ' 1 and 4 this gives 1.
                result = res.Min(Function(x) x.Value.ConversationHistogram.MinUniqueOnHold(lower, upper))
            Else : result = 0
            End If
            ' The update function returns this call's result whatever value is already stored. If
            ' another caller filled the same key in the meantime, this value replaces it. A 0 from
            ' an empty fetch is stored too, so a later identical call returns 0 from the cache
            ' while that entry remains.
            MinUniqueOnHoldResults.AddOrUpdate(key, result, Function(x, y) result)
        End If
        ' Either the cached value, the freshly computed minimum, or 0 when nothing matched. A real
        ' minimum of 0 and "no entries" give the same return value.
        Return result
    End Function

    ''' <summary>
    ''' Average counterpart with no filters at all. It forwards Nothing, Undefined, Nothing, Nothing
    ''' and the range 0 to Integer.MaxValue to the seven-argument AverageUniqueOnHold and returns a
    ''' Double rather than an Integer.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold() As Double
        Return AverageUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Narrows the average only by time stamp; all other filters and the bound range keep their
    ''' defaults.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(ByVal timeStamp As timeStamp) As Double
        Return AverageUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Narrows the average by time stamp and agent. Conversation type stays Undefined, skill and
    ''' language stay Nothing, and the bounds stay 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(ByVal timeStamp As timeStamp, ByVal agent As Struct_Agent) As Double
        Return AverageUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

#End Region

End Class
