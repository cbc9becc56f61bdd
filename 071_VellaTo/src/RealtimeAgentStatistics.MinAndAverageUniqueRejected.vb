' Computes unique-rejected figures for conversation results filtered by time stamp, agent,
' conversation type, skill, language and a lower/upper range. Each MinUniqueRejected overload
' fills the filters it does not take with Nothing or ConversationType.Undefined and passes them to
' the seven-argument form. That form builds a RealtimeAgentConversationStatisticsKey, looks it up
' in the shared MinUniqueRejectedResults cache, and only on a miss reads getConversationResultData
' and stores the result. The AverageUniqueRejected overloads work the same way, passing their
' filters to the seven-argument AverageUniqueRejected form. When no bounds are given they use 0 to
' Integer.MaxValue, and when only upper is given they use 0 as the lower bound.
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.Drawing
Imports wellevex.EMail
Imports System.Collections.Concurrent
Imports System.Xml.Serialization
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Partial Public Class RealtimeAgentStatistics
    ''' <summary>
    ''' Agent, skill and language filter with no conversation-type filter.
    ''' ConversationType.Undefined and a Nothing time stamp are passed, so this call shares a cache
    ''' entry with the full form called with exactly those arguments.
    ''' </summary>
    Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' This overload and the next have the same shape and differ only in whether the third argument
    ''' is a Struct_Skill or a Struct_Language. The argument's type therefore decides which filter
    ''' is set; the other one is passed as Nothing.
    ''' </summary>
    Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueRejected(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueRejected(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Sets all four filters. Like every MinUniqueRejected overload except the full form, it cannot
    ''' set a time stamp, so its results are cached under a Nothing time stamp.
    ''' </summary>
    Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueRejected(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here the overloads leave out the agent filter and pass Nothing for it. The conversation
    ''' type is still given, so Undefined is only used when the caller supplies it.
    ''' </summary>
    Public Function MinUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueRejected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinUniqueRejected(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueRejected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueRejected(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language only. Both the agent and the conversation type are left unfiltered, the
    ''' type through ConversationType.Undefined.
    ''' </summary>
    Public Function MinUniqueRejected(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Single-filter overloads start here; each leaves the other three filters empty. For example,
    ''' MinUniqueRejected(agent, 1, 5) builds the key (Nothing, agent, Undefined, Nothing, Nothing,
    ''' 1, 5).
    ''' </summary>
    Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only the conversation type is filtered. Agent, skill and language go through as Nothing.
    ''' </summary>
    Public Function MinUniqueRejected(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueRejected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only the skill is filtered, with Undefined for the conversation type. MinUniqueRejected has
    ''' no overload without bounds, so lower and upper must always be supplied.
    ''' </summary>
    Public Function MinUniqueRejected(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only the language is filtered. The same language with a different range produces a separate
    ''' cache key and a separate computation.
    ''' </summary>
    Public Function MinUniqueRejected(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Full form of MinUniqueRejected. It finds the smallest unique rejected count
    ''' among the entries that getConversationResultData returns for this key, and caches the
    ''' result per key. It is the only MinUniqueRejected overload that takes a time stamp; every
    ''' other overload passes Nothing for it.
    ''' </summary>
    Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' This value is filled by TryGetValue on a cache hit, or computed below on a miss, before
        ' it is returned.
        Dim minResult As Integer
        ' The key combines all seven arguments, bounds included. Two calls therefore share a
        ' cached result only when every filter and both bounds match; for example, ranges 0–10 and
        ' 0–20 for the same agent are cached and computed separately.
        Dim searchKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a hit the stored value is returned as it is, and getConversationResultData is not
        ' called again for that key by this method. Any data that arrives after the first
        ' computation is not reflected in what this method returns for that key.
        If Not MinUniqueRejectedResults.TryGetValue(searchKey, minResult) Then
            ' The entries are read as pairs whose Value carries a ConversationHistogram. The lower
            ' and upper bounds are not applied here but passed on to each histogram's own
            ' MinUniqueRejected.
            Dim searchResults = getConversationResultData(searchKey)
            ' This check is required because Enumerable.Min over an empty sequence of Integer
            ' throws InvalidOperationException instead of returning a value.
            If searchResults.Count > 0 Then
                ' The figure compared is each entry's smallest unique rejected count. For
                ' example, entries with counts 3, 1 and 4 give a minimum of 1.
                minResult = searchResults.Min(Function(item) item.Value.ConversationHistogram.MinUniqueRejected(lower, upper))
            Else
                ' With no matching entries the result is 0, and that 0 is cached like any other
                ' value. A caller cannot tell a key with no data from one whose real minimum is 0.
                minResult = 0
            End If
            ' The update function returns this call's own minResult, so a value stored for the
            ' same key by another caller since TryGetValue is overwritten. Two callers that miss
            ' at the same time both compute, and the later write wins.
            MinUniqueRejectedResults.AddOrUpdate(searchKey, minResult, Function(item, oldValue) minResult)
        End If
        ' The same path returns both cache hits and freshly computed values, so the caller cannot
        ' tell which one it received.
        Return minResult
    End Function

    ''' <summary>
    ''' No filters and no time stamp. The range 0 to Integer.MaxValue covers every non-negative
    ''' Integer, so the bounds effectively restrict nothing below the histogram's own limits.
    ''' </summary>
    Public Function AverageUniqueRejected() As Double
        Return AverageUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time-stamp overloads with the default range 0 to Integer.MaxValue start here. Each one
    ''' passes its given filters and Nothing or Undefined for the rest.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and agent. The conversation type is Undefined, and skill and language are
    ''' Nothing.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Double
        Return AverageUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and conversation type only. The agent, skill and language filters are left empty.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This overload and the one before it differ only by the second argument's type, Struct_Skill
    ''' or Struct_Language. That type decides which filter slot receives the value.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent and conversation type. Skill and language are passed as Nothing, with the
    ''' default full range.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Double
        Return AverageUniqueRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent, skill and language, with ConversationType.Undefined passed for the type.
    ''' No conversation-type filter is applied by this overload.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, conversation type and one of skill or language. These two overloads also differ only
    ''' by the type of the last filter argument.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueRejected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp without an agent, plus conversation type and skill. The language is passed as
    ''' Nothing and the range is the default.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp with skill and language only. Both the agent and the conversation type are left
    ''' unfiltered.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The same filter combinations are repeated from here without a time stamp, which is passed as
    ''' Nothing. The range stays 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Double
        Return AverageUniqueRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, skill and language with Undefined for the conversation type. The time stamp is
    ''' Nothing in this group.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueRejected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' All four filters with no time stamp and the full default range. This is the widest
    ''' no-time-stamp form that still uses default bounds.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' No agent; conversation type together with skill and/or language, depending on the overload.
    ''' The agent is passed as Nothing.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language only, with Undefined for the conversation type. Agent and time stamp are
    ''' both Nothing.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-filter overloads with the full default range. Each one leaves the other three filters
    ''' and the time stamp empty.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent) As Double
        Return AverageUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal conversationType As ConversationType) As Double
        Return AverageUniqueRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal skill As Struct_Skill) As Double
        Return AverageUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AverageUniqueRejected(ByVal language As Struct_Language) As Double
        Return AverageUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A lone Integer is taken as the upper bound, not the lower one. For example,
    ''' AverageUniqueRejected(10) averages over the range 0 to 10 with no filters.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The combinations above are repeated from here with a caller-given upper bound. The lower
    ''' bound is still fixed at 0.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent and upper bound. The conversation type is Undefined, and skill and
    ''' language are Nothing.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent and conversation type, with the range running from 0 to upper.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent, skill and language with an upper bound. The conversation type is
    ''' Undefined.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent, conversation type and one of skill or language. Here too, the argument's
    ''' type decides which filter slot is set.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' No agent; time stamp and conversation type, plus skill and/or language depending on the
    ''' overload, with the range 0 to upper.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language with an upper bound. Both the agent and the conversation type
    ''' are left unfiltered.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Upper-bounded overloads without a time stamp start here. The time stamp is passed as Nothing
    ''' and the lower bound stays 0.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language with upper, and Undefined for the type. For example, passing upper
    ''' 20 limits the range to 0–20.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' All four filters with an upper bound and no time stamp. The lower bound is still 0.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' No agent; conversation type with skill and/or language, depending on the overload, and an
    ''' upper bound.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language with an upper bound. The agent and the conversation type are both left
    ''' empty.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Single-filter overloads with an upper bound. For example, AverageUniqueRejected(skill, 30)
    ''' uses the range 0 to 30.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal agent As Struct_Agent, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Conversation type with an upper bound. Agent, skill and language are passed as Nothing.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function AverageUniqueRejected(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language with an upper bound. The other filters are empty and the time stamp is Nothing.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Both bounds with no filters. For example, AverageUniqueRejected(5, 10) averages over the
    ''' range 5 to 10 across all agents, types, skills and languages.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp plus both bounds, and with the previous overload the only one here that takes a
    ''' caller-given lower bound for averages. A filtered average with a non-zero lower bound has to
    ''' call the seven-argument form directly.
    ''' </summary>
    Public Function AverageUniqueRejected(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

End Class
