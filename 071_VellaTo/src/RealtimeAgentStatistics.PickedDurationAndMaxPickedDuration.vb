' Answers queries for total picked time taken from per-entry conversation histograms. Queries can
' filter by any mix of timestamp, agent, conversation type, skill and language, and are limited to
' a range of histogram bins. The PickedDuration overloads all lead into one seven-argument
' version: it builds a RealtimeAgentConversationStatisticsKey and looks it up in the shared
' PickedDurationResults cache; on a miss it sums the bin range over the entries
' getConversationResultData returns for that key, then stores the total. The MaxPickedDuration
' overloads do no work themselves: each fills every filter it does not take with Nothing, or
' ConversationType.Undefined for the type, and passes a bin range to the seven-argument
' MaxPickedDuration. Where no range is given the range is 0 to Integer.MaxValue, and a single
' integer is the upper bound with the lower bound fixed at 0.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Resultaten - Picked Duration"

#Region "Resultaten - Picked Duration - PickedDuration"
    ''' <summary>
    ''' Filters on conversation type alone, leaving timestamp, agent, skill and language as Nothing
    ''' so the cache key and the data lookup see them as unset. Unlike most MaxPickedDuration
    ''' shortcuts, every PickedDuration overload requires both bin bounds.
    ''' </summary>
    Public Function PickedDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill-only filter. The conversation type is passed as ConversationType.Undefined rather than
    ''' Nothing, the same value the MaxPickedDuration shortcuts use for an unset type.
    ''' </summary>
    Public Function PickedDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language-only filter, built like the skill overload above with the type set to
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function PickedDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Totals the picked durations of the histogram bins in lower..upper across every entry that getConversationResultData returns
    ''' for the given filters. The total is computed once per key, and later calls are served
    ''' from PickedDurationResults.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' Starts as the default TimeSpan, which is zero. TryGetValue overwrites it with the cached
        ' total on a hit and the branch below assigns it on a miss, so it always holds the result
        ' by the Return.
        Dim duration As TimeSpan = Nothing
        ' The key carries the bin range as well as the five filters, so the same filters asked
        ' with bins 0..3 and with bins 0..10 are cached as separate entries. The key is also the
        ' only argument getConversationResultData receives to choose entries.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' A hit returns the stored total without touching any histogram, so a cached value stays
        ' what it was when first computed; nothing in this method removes or refreshes an entry.
        ' Example: calling PickedDuration(skill, 0, 3) twice returns the first call's total the
        ' second time, even if the histograms have grown in between.
        If Not PickedDurationResults.TryGetValue(key, duration) Then
            ' Count() and the Sum below each enumerate this sequence, so if
            ' getConversationResultData returns a deferred query, that query runs twice per cache
            ' miss.
            Dim conversations As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
            If conversations.Count() > 0 Then
                ' Enumerable.Sum over Long uses checked arithmetic, so a total beyond
                ' Long.MaxValue ticks throws OverflowException instead of wrapping, and
                ' nothing is cached for the key. Example: entries whose picked durations
                ' are 300,000,000 and 900,000,000 give 1,200,000,000 ticks, which New TimeSpan
                ' turns into 2 minutes.
                duration = New TimeSpan(conversations.Sum(Function(conversation) conversation.Value.ConversationHistogram.PickedDuration(lower, upper).Ticks))
            Else
                ' No matching entries: zero is stored like any other total. Later calls for this
                ' key then return zero from the cache without querying getConversationResultData
                ' again.
                duration = TimeSpan.Zero
            End If
            ' The lookup and this store are separate calls, so two threads missing the same key at
            ' once can both compute a total. Because the update function ignores the existing
            ' value, the store never fails on a duplicate key and the last writer's total is the
            ' one kept.
            PickedDurationResults.AddOrUpdate(key, duration, Function(existingKey, existingValue) duration)
        End If
        ' Returns the cached or freshly computed total. An exception from the data lookup or from
        ' the Sum leaves the cache without an entry for the key, so the next call with the same
        ' arguments tries again.
        Return duration
    End Function
#End Region

#Region "Resultaten - Picked Duration - MaxPickedDuration"
    ''' <summary>
    ''' No filters at all: every filter is unset and the bin range is the full 0 to
    ''' Integer.MaxValue, the widest query this group offers.
    ''' </summary>
    Public Function MaxPickedDuration() As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The shortcuts that follow keep one argument order: timestamp, agent, conversation type,
    ''' skill, language, then bounds. Each takes any filter at most once, and because the parameter
    ''' types differ from one another, each overload's type list is unique and VB picks the overload
    ''' from the argument types alone.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp plus agent. The type stays ConversationType.Undefined, and skill and language stay
    ''' Nothing.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Three-filter form in which skill and language remain Nothing and the bins span 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skips the conversation type: agent, skill and language are forwarded while the type argument
    ''' is fixed to ConversationType.Undefined.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here the timestamp is passed as Nothing, so these overloads repeat filter mixes without
    ''' a time restriction.
    ''' </summary>
    Public Function MaxPickedDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The broadest filter set without a timestamp; only the timestamp argument is Nothing.
    ''' </summary>
    Public Function MaxPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter forms, each leaving the other four filters unset and the bins at 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MaxPickedDuration(agent As Struct_Agent) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(conversationType As ConversationType) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(skill As Struct_Skill) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxPickedDuration(language As Struct_Language) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here a lone trailing integer is the upper bin bound and the lower bound is fixed at 0.
    ''' Example: MaxPickedDuration(5) forwards bins 0 to 5 with every filter unset, whereas
    ''' MaxPickedDuration(2, 5) further down forwards 2 to 5.
    ''' </summary>
    Public Function MaxPickedDuration(upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' These overloads mirror the filter mixes above, with the caller's upper bound in place of
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, agent, skill and language with an upper bound; the type is still forced to
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp-free forms with an upper bound, in the same argument order as the unbounded group.
    ''' </summary>
    Public Function MaxPickedDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Four filters and an upper bound; only the timestamp is unset and the lower bound is 0.
    ''' </summary>
    Public Function MaxPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxPickedDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxPickedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxPickedDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxPickedDuration(agent As Struct_Agent, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPickedDuration(skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Last of the upper-bound-only forms: language only, bins 0 to upper.
    ''' </summary>
    Public Function MaxPickedDuration(language As Struct_Language, upper As Integer) As TimeSpan
        Return MaxPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    '
    ' Uitgebreide methodes.
    ' 

    Public Function MaxPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        ' Both bounds are supplied. With two integers the first is lower and the second is upper,
        ' so MaxPickedDuration(2, 5) passes 2 and 5 through unchanged with no filters.
        Return MaxPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the overloads from here on take a lower bound. Other filter mixes that need a nonzero
    ''' lower bound must call the seven-argument MaxPickedDuration directly.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp and agent with an explicit bin range; the type defaults to
    ''' ConversationType.Undefined, and skill and language are Nothing.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, agent and skill with both bounds; the conversation type is Undefined and the
    ''' language is Nothing.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MaxPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

#End Region

#End Region

End Class
