' Answers statistics queries about agent conversations. A query can filter by any mix of time
' stamp, agent, conversation type, skill and language, plus an integer range lower..upper. Each
' short overload fills the dimensions it does not take with a typed Nothing, or
' ConversationType.Undefined for the type, and forwards to one seven-argument method, so all
' selection and caching is decided in one place. The full AverageQuickPickedDuration packs its
' arguments into a RealtimeAgentConversationStatisticsKey and returns the TimeSpan stored for it
' in AverageQuickPickedDurationResults if there is one. Otherwise it asks
' getConversationResultData for matching entries, averages their histograms and stores the result
' under that same key. The Picked overloads likewise end in a seven-argument Picked, with 0 and
' Integer.MaxValue as the range when the caller gives none.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "public methods"
#Region "With TimeSpan"
    ''' <summary>
    ''' The AverageQuickPickedDuration overloads that follow differ only in which filters they
    ''' accept. Each rebuilds the full argument list in the fixed order timeStamp, agent,
    ''' conversationType, skill, language, lower, upper. In this family lower and upper are always
    ''' required and are passed on unchanged, so they always become part of the cache key. This
    ''' overload and the next are the only short forms that keep a time stamp.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), language, lower, upper)
    End Function
    ''' <summary>
    ''' With no conversation type given, ConversationType.Undefined is what fills that slot, so it
    ''' is the value the key receives for an omitted type.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' No overload from here down takes a time stamp, so CType(Nothing, TimeStamp) is what reaches
    ''' the key in each of them.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function AverageQuickPickedDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, CType(Nothing, Struct_Language), lower, upper)
    End Function
    ''' <summary>
    ''' Agent plus language. The skill and type slots are filled exactly as an omitted skill and
    ''' type are filled everywhere else in this group, so equal queries build equal arguments.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), language, lower, upper)
    End Function
    Public Function AverageQuickPickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function AverageQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), agent, conversationType, skill, CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function AverageQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, Struct_Skill), language, lower, upper)
    End Function
    ''' <summary>
    ''' Everything but the time stamp. Calling this gives the same seven values as calling the full
    ''' method with a Nothing time stamp.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), agent, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The forms from here on have no agent either, so CType(Nothing, Struct_Agent) is forwarded
    ''' alongside the empty time stamp.
    ''' </summary>
    Public Function AverageQuickPickedDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, skill, CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function AverageQuickPickedDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), language, lower, upper)
    End Function
    Public Function AverageQuickPickedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, skill, language, lower, upper)
    End Function
    Public Function AverageQuickPickedDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Single-filter forms set one dimension and leave the other four empty. For example,
    ''' AverageQuickPickedDuration(agent, 0, 10) forwards as (Nothing, agent, Undefined, Nothing,
    ''' Nothing, 0, 10).
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function AverageQuickPickedDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), lower, upper)
    End Function
    Public Function AverageQuickPickedDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, Struct_Language), lower, upper)
    End Function
    ''' <summary>
    ''' Last short form in this family; only language and the range come from the caller.
    ''' </summary>
    Public Function AverageQuickPickedDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageQuickPickedDuration(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), language, lower, upper)
    End Function
    ''' <summary>
    ''' Core of the first family. The key combines all seven arguments, so two calls share a cached
    ''' result only when their keys match, range included. An agent query over 0..5 and one over
    ''' 0..6 are computed and stored separately. Inside this body the name ConversationType refers
    ''' to the parameter, so that is what the key is built from.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' Starts as TimeSpan.Zero. TryGetValue fills it on a hit, and each branch below assigns it
        ' on a miss.
        Dim averagePickedDuration As TimeSpan
        ' The same key serves both as the cache lookup and as the selector handed to
        ' getConversationResultData, so what is cached always matches what was selected.
        Dim myKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' A hit returns the stored value without reading any conversation data, so a result stays
        ' as first computed for as long as its entry remains in AverageQuickPickedDurationResults.
        If AverageQuickPickedDurationResults.TryGetValue(myKey, averagePickedDuration) Then
            ' nothing to do
        Else

            ' Each pair's Value carries the ConversationHistogram that is averaged below. The
            ' entries chosen depend only on the key built above.
            Dim averageCallData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(myKey)

            ' Guards Average, which throws InvalidOperationException on an empty sequence of Long
            ' values. Each entry counts once, whatever its histogram holds. Entries averaging
            ' 2,000 and 8,000 ticks give 5,000 even if the first rests on many conversations and
            ' the second on one.
            If averageCallData.Count > 0 Then

                ' Each entry gives its average quick-picked duration over the bins in lower..upper. CLng
                ' rounds the Double average of their ticks, and the TimeSpan constructor reads the result as
                ' ticks of 100 ns. Averages of 3,000 and 5,000 ticks give 4,000, which is 0.4
                ' ms. Averages of 3,000 and 3,001 give 3,000.5, which CLng rounds to the
                ' even 3,000.
                averagePickedDuration = New TimeSpan(CLng(averageCallData.Average(Function(r) r.Value.ConversationHistogram.AverageQuickPickedDuration(lower, upper).Ticks)))
            Else
                ' No matching entries gives zero. This zero is cached like any other result, so a
                ' later call with the same key returns zero without looking again while that entry
                ' stays stored.
                averagePickedDuration = TimeSpan.Zero
            End If
            ' Runs for computed and zero results alike. When the key is absent the value is added.
            ' When the key is present, the update function returns the value it is handed, which
            ' is the one already stored. A result stored between the TryGetValue above and this
            ' call is therefore kept, while this call still returns its own averagePickedDuration.
            AverageQuickPickedDurationResults.AddOrUpdate(myKey, averagePickedDuration, Function(key, value) value)

        End If
        ' Either the cached value or the one just computed and stored.
        Return averagePickedDuration

    End Function


    ''' <summary>
    ''' Widest Picked form: every filter is empty and the range is 0..Integer.MaxValue. All
    ''' range-less Picked overloads below use that same range, so they differ from each other only
    ''' in the filters they pass.
    ''' </summary>
    Public Function Picked() As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The overloads that follow take a time stamp first, then any mix of agent, conversationType,
    ''' skill and language. They always forward these in that order.
    ''' </summary>
    Public Function Picked(timeStamp As TimeStamp) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return Picked(timeStamp, agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function Picked(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp plus skill. Agent and language go through as typed Nothing, and the type as
    ''' Undefined.
    ''' </summary>
    Public Function Picked(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function Picked(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Picked(timeStamp, agent, conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Picked(timeStamp, agent, ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent, skill and language, with the type left at Undefined.
    ''' </summary>
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Picked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return Picked(timeStamp, agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Picked(timeStamp, agent, conversationType, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Picked(timeStamp, agent, conversationType, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    Public Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), conversationType, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp plus type, skill and language; only the agent is left empty.
    ''' </summary>
    Public Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    Public Function Picked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here to the end of the range-less forms, no time stamp is given and CType(Nothing,
    ''' TimeStamp) is forwarded instead.
    ''' </summary>
    Public Function Picked(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function Picked(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function Picked(agent As Struct_Agent, language As Struct_Language) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    Public Function Picked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function Picked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, conversationType, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function Picked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Everything but the time stamp, over the full 0..Integer.MaxValue range.
    ''' </summary>
    Public Function Picked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function Picked(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function Picked(conversationType As ConversationType, language As Struct_Language) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    Public Function Picked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function Picked(skill As Struct_Skill, language As Struct_Language) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single filter. Picked(agent) forwards as (Nothing, agent, Undefined, Nothing, Nothing, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function Picked(agent As Struct_Agent) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Overload resolution separates this form from the Picked(upper As Integer) form. An argument
    ''' typed as ConversationType binds here, while a plain Integer binds there.
    ''' </summary>
    Public Function Picked(conversationType As ConversationType) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function Picked(skill As Struct_Skill) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, Integer.MaxValue)
    End Function
    Public Function Picked(language As Struct_Language) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here on the caller gives the range's upper bound and lower stays 0. Picked(25) forwards
    ''' as (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 25).
    ''' </summary>
    Public Function Picked(upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    ''' <summary>
    ''' Mirrors the time-stamp forms above with an extra upper argument. Each keeps lower at 0, so
    ''' Picked(timeStamp, 10) counts over 0..10.
    ''' </summary>
    Public Function Picked(timeStamp As TimeStamp, upper As Integer) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return Picked(timeStamp, agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return Picked(timeStamp, agent, conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return Picked(timeStamp, agent, ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent, skill and language with a caller-given upper bound; the type is
    ''' Undefined.
    ''' </summary>
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Picked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return Picked(timeStamp, agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Picked(timeStamp, agent, conversationType, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Picked(timeStamp, agent, conversationType, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), conversationType, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), conversationType, skill, language, 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    Public Function Picked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Picked(timeStamp, CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' No time stamp from here down. These are agent, type, skill and language combinations with
    ''' upper, lower still fixed at 0.
    ''' </summary>
    Public Function Picked(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    Public Function Picked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function Picked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, conversationType, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    ''' <summary>
    ''' Every filter but the time stamp, capped at upper.
    ''' </summary>
    Public Function Picked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, conversationType, skill, language, 0, upper)
    End Function
    Public Function Picked(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    Public Function Picked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, skill, language, 0, upper)
    End Function
    Public Function Picked(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Single filter plus upper. Picked(agent, 7) forwards as (Nothing, agent, Undefined, Nothing,
    ''' Nothing, 0, 7).
    ''' </summary>
    Public Function Picked(agent As Struct_Agent, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    ''' <summary>
    ''' A ConversationType first argument binds here. Two Integer arguments instead bind to the
    ''' Picked(lower, upper) form below, where the first becomes lower rather than a type.
    ''' </summary>
    Public Function Picked(conversationType As ConversationType, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), conversationType, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(skill As Struct_Skill, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, Struct_Language), 0, upper)
    End Function
    Public Function Picked(language As Struct_Language, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), language, 0, upper)
    End Function
    ''' <summary>
    ''' The only Picked form that sets lower, and it applies no filters. Picked(10, 20) forwards as
    ''' (Nothing, Nothing, Undefined, Nothing, Nothing, 10, 20).
    ''' </summary>
    Public Function Picked(lower As Integer, upper As Integer) As Integer
        Return Picked(CType(Nothing, TimeStamp), CType(Nothing, Struct_Agent), ConversationType.Undefined, CType(Nothing, Struct_Skill), CType(Nothing, Struct_Language), lower, upper)
    End Function

#End Region


#End Region

End Class
