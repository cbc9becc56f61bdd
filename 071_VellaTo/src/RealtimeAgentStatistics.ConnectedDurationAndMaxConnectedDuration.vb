' Answers connected-duration queries over agent conversation statistics, filtered by time stamp,
' agent, conversation type, skill, language and a lower/upper bound pair. ConnectedDuration turns
' all seven values into one RealtimeAgentConversationStatisticsKey. It returns the TimeSpan
' already stored for that key in the shared ConnectedDurationResults dictionary, or else sums the
' histogram durations of every entry getConversationResultData yields and stores the total under
' the key. The many MaxConnectedDuration overloads hold no logic of their own. Each fills the
' arguments it omits with Nothing, ConversationType.Undefined, 0 for lower or Integer.MaxValue for
' upper, and forwards to the seven-argument MaxConnectedDuration overload.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region " Counters, Gauges, Timers and Metering "

#Region " ConnectedDuration "

#Region " Storage "

#End Region ' Storage

#Region " Reader "

#Region " Read (Mandatory parameters)"

    ''' <summary>
    ''' Seven-argument read in which every value, lower and upper included, becomes part of the
    ''' cache key. Calls that differ only in range, for example 0 to 10 and 0 to 20, are therefore
    ''' computed and stored as separate entries. The MaxConnectedDuration overloads below do not
    ''' route through this method.
    ''' </summary>
    Public Overloads Function ConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        ' Serves both as the out target of TryGetValue and as the holder of the computed total. On
        ' a cache hit it already carries the stored value and is returned unchanged.
        Dim ConnectedDurationResult As TimeSpan
        ' The same key object is used both as the query handed to getConversationResultData and as
        ' the dictionary key, so a stored result always belongs to exactly the filter it was
        ' computed from.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' A hit skips the data scan entirely. Nothing in this method refreshes an existing entry,
        ' so once a key is stored, later calls with a key the dictionary treats as equal get that
        ' first computed value back.
        If Not ConnectedDurationResults.TryGetValue(key, ConnectedDurationResult) Then
            ' Each returned pair's entry carries a ConversationHistogram, and the sum below asks
            ' each histogram for its connected duration between lower and upper.
            Dim ConnectedDurations As Collections.Generic.IEnumerable(Of Collections.Generic.KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
            ' An empty sequence is still cached (as zero), so a query that matched nothing is not
            ' rescanned on the next call.
            If ConnectedDurations.Count > 0 Then
                ' Enumerable.Sum has no TimeSpan overload, so the durations are added as Long
                ' ticks and wrapped back into a TimeSpan. For example, entries of 90 s and 30 s
                ' give 900,000,000 + 300,000,000 = 1,200,000,000 ticks, which is 120 s. LINQ's
                ' Long Sum is checked arithmetic, so a total beyond Long.MaxValue ticks throws
                ' OverflowException and nothing is cached.
                ConnectedDurationResult = New TimeSpan(ConnectedDurations.Sum(Function(item As Collections.Generic.KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) item.Value.ConversationHistogram.ConnectedDuration(lower, upper).Ticks))
            Else
                ' A caller cannot tell this zero apart from a result where entries matched but
                ' every histogram reported zero duration for the range.
                ConnectedDurationResult = TimeSpan.Zero
            End If
            ' TryGetValue and AddOrUpdate are separate steps, so two threads can both miss and
            ' both compute the total. If another thread stored a value in between, the update
            ' delegate overwrites it instead of failing, and the last writer's total remains in
            ' the dictionary.
            ConnectedDurationResults.AddOrUpdate(key, ConnectedDurationResult, Function(oldkey As RealtimeAgentConversationStatisticsKey, oldvalue As TimeSpan) As TimeSpan
                                                                                   ' The delegate ignores oldkey and oldvalue and
                                                                                   ' returns the captured local, so the value stored by
                                                                                   ' this call and the value it returns are the same.
                                                                                   Return ConnectedDurationResult
                                                                               End Function)
        End If
        ' The result is either the value read from the dictionary on a hit or the value this call
        ' just stored.
        Return ConnectedDurationResult

    End Function

#End Region ' Read (Mandatory parameters)

#Region " Read (Optional parameters)"

    ''' <summary>
    ''' Broadest query: time stamp, agent, skill and language are all Nothing, the type is
    ''' ConversationType.Undefined and the range is 0 to Integer.MaxValue. How those values narrow
    ''' or widen the result is decided by the seven-argument overload.
    ''' </summary>
    Public Function MaxConnectedDuration() As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

#Region " with timeStamp"

    ''' <summary>
    ''' Overloads in this region keep the caller's timeStamp and fill only the filters they omit.
    ''' Every one of them passes lower 0 and upper Integer.MaxValue.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The conversation type goes to the third position and agent stays Nothing. Argument order in
    ''' the forwarded call is fixed, whatever order the overload's own parameters have.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The skill and language overloads with the same arity differ only in parameter type. The
    ''' compiler therefore picks by the argument's static type, and the value lands in the fourth or
    ''' fifth position accordingly.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Agent, skill and language are passed through while the conversation type is pinned to
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Agent, type and skill are forwarded; only language is filled with Nothing.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Without an agent the second position is Nothing while the other three filters are forwarded
    ''' in their fixed slots.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

#End Region ' with timeStamp

#Region " without timeStamp"

    ''' <summary>
    ''' Overloads in this region pass Nothing as timeStamp and otherwise mirror the with-timeStamp
    ''' set. The single-filter forms appear at the end of the region.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The fullest form without a time stamp: only the first argument and the range are defaulted.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Single-filter overloads: each one forwards its value to its own slot and fills the other
    ''' four filters with Nothing or Undefined.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal conversationType As ConversationType) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal skill As Struct_Skill) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxConnectedDuration(ByVal language As Struct_Language) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

#End Region ' without timeStamp

#End Region ' Read (Optional parameters)

#Region " Read (With default parameters)"

    ''' <summary>
    ''' From here on, a trailing Integer is the upper bound while lower stays 0. For example,
    ''' MaxConnectedDuration(60) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 60).
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

#Region " with timeStamp"

    ''' <summary>
    ''' Same filter placement as the unbounded with-timeStamp overloads, except the caller's upper
    ''' replaces Integer.MaxValue.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The conversation type is forwarded to the third slot and upper to the seventh; the skipped
    ''' slots get Nothing or Undefined.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Four filters plus upper: the conversation type is the only filter defaulted (to Undefined),
    ''' and lower is still 0.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' No agent: the second slot is Nothing while type, skill, language and upper pass through.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

#End Region ' with timeStamp

#Region " without timeStamp"

    ''' <summary>
    ''' Without a time stamp but with an upper bound: timeStamp is Nothing and lower is 0.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' All four filters and upper are supplied, so only timeStamp (Nothing) and lower (0) are
    ''' defaulted.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, conversationType, skill, language, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Single-filter overloads with an upper bound; each one fills the other filters just as its
    ''' unbounded counterpart does.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal agent As Struct_Agent, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

#End Region ' without timeStamp

    ''' <summary>
    ''' With two Integers, the first is lower and the second is upper. For example,
    ''' MaxConnectedDuration(10, 60) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 10,
    ''' 60), while a single Integer binds to the upper-only overload and keeps lower at 0.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

#Region " with timeStamp"

    ''' <summary>
    ''' Overloads taking an explicit lower bound all take a time stamp. Combinations not offered
    ''' here, such as type with skill or a lower bound without a time stamp beyond the plain pair,
    ''' have to call the seven-argument form directly.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' This differs from the (timeStamp, agent, upper) overload only by the extra Integer. With two
    ''' trailing Integers, the first is read as lower.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Agent and conversation type are forwarded together with both bounds; skill and language are
    ''' Nothing.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' The widest lower-bound overload: every filter except the conversation type (Undefined) comes
    ''' from the caller.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Agent and language with both bounds; skill is Nothing and the conversation type is
    ''' Undefined.
    ''' </summary>
    Public Function MaxConnectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        Return MaxConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

#End Region ' with timeStamp

#End Region ' Read (With default parameters)

#End Region ' Reader

#End Region ' ConnectedDuration

#End Region ' Counters, Gauges, Timers and Metering 

End Class
