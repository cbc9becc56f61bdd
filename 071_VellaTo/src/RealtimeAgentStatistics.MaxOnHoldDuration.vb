' Answers queries for the longest on-hold duration across the agent conversation statistics that
' match a filter. The filter is made of a time stamp, agent, conversation type, skill, language
' and a lower/upper integer pair, and the file also offers shortcuts for the matching minimum.
' Every public MaxOnHoldDuration overload fills the filters it does not take with Nothing or
' ConversationType.Undefined and forwards to the seven-argument form, which is the only one that
' computes anything. That form packs its arguments into a RealtimeAgentConversationStatisticsKey
' and returns a value already held in the instance's MaxOnHoldDurationResults for that key.
' Otherwise it asks getConversationResultData for matching entries, takes the largest per-entry
' histogram maximum and stores it under the key. The MinOnHoldDuration overloads here forward to a
' seven-argument MinOnHoldDuration, always with bounds 0 and Integer.MaxValue.
Option Strict Off
Imports VellaTo.GeneralDefinitions
Imports DevExpress.XtraScheduler
Imports VellaTo.RealtimeBasicResults
Imports wellevex.Messaging.MessageBase
Imports wellevex.Messaging.MessageBase.Messages.Headers
Imports System.Collections.Concurrent
Imports VellaTo.CustomGeneralMatrix
Imports ProtoBuf
Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Overloads from here down to the one taking lower and upper carry no lower bound. They pass
    ''' Nothing in its place, which converts to 0 for the Integer parameter, so
    ''' MaxOnHoldDuration(ts, lang, 10) queries with lower 0 and upper 10.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        ' Filters this overload does not take are sent as Nothing, the default of their type, and
        ' the conversation type as ConversationType.Undefined. These defaults become part of the
        ' cache key built in the seven-argument form, so they decide which stored result a call
        ' can reuse.
        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' A given conversation type is passed through unchanged; only the skill, language and lower
    ''' slots are defaulted.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, conversationType, Nothing, Nothing, Nothing, upper)

    End Function

    ''' <summary>
    ''' With no conversation type argument the slot falls back to ConversationType.Undefined, so
    ''' this call is keyed apart from the same agent and skill combined with a specific conversation
    ''' type.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, Nothing, upper)

    End Function

    ''' <summary>
    ''' Agent, skill and language are all forwarded; only the conversation type and lower are
    ''' defaulted.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, language, Nothing, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' Same as the agent-and-skill overload, but with an explicit conversation type, so it reaches
    ''' a different cache key.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, conversationType, skill, Nothing, Nothing, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, conversationType, Nothing, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' No agent is taken here, so the agent slot is Nothing and the query is not narrowed to one
    ''' agent by this argument.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, conversationType, skill, Nothing, Nothing, upper)

    End Function

    ''' <summary>
    ''' Three filters without an agent; language and skill are both forwarded together with the
    ''' conversation type.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, conversationType, skill, language, Nothing, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' Skill and language only: agent Nothing, conversation type Undefined, lower 0.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, Nothing, upper)

    End Function
    ''' <summary>
    ''' From here until the single-filter overloads the time stamp is omitted and Nothing is sent
    ''' for it. These queries are therefore cached under keys with a default time stamp, separate
    ''' from any keyed by a real time stamp.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, conversationType, Nothing, Nothing, Nothing, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, Nothing, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' Agent, skill and language without a conversation type, which is sent as Undefined.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, language, Nothing, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, conversationType, skill, Nothing, Nothing, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, conversationType, Nothing, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' Widest filter set without a time stamp: only the time stamp and lower slots are defaulted.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, conversationType, skill, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' Agent-free overloads from here pass Nothing for both the time stamp and the agent.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, conversationType, skill, Nothing, Nothing, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, conversationType, Nothing, language, Nothing, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, conversationType, skill, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' Skill and language only, with no time stamp, agent or conversation type.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, Nothing, upper)

    End Function
    ''' <summary>
    ''' Single-filter overloads: one filter plus the upper bound, every other slot defaulted and
    ''' lower sent as 0.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)

    End Function

    ''' <summary>
    ''' Only the conversation type narrows the query; all struct filters are Nothing.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, conversationType, Nothing, Nothing, Nothing, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, Nothing, upper)

    End Function
    ''' <summary>
    ''' Only the bounds are given and every filter slot is defaulted, which makes this the
    ''' unfiltered query for an explicit range, for example (5, 30).
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' Overloads from here to the seven-argument form take an explicit lower bound instead of
    ''' letting it default to 0.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' Time stamp, agent and conversation type with explicit bounds; skill and language stay
    ''' Nothing.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' Every filter except the conversation type is forwarded, and that one is sent as Undefined.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' Time stamp, agent, conversation type and skill with bounds; only language is defaulted.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

    End Function
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' Lower-bound overloads with a time stamp but no agent send Nothing for the agent.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)

    End Function
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' Skill and language with a time stamp and bounds; agent Nothing, conversation type Undefined.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Lower-bound overloads without a time stamp, which send Nothing for it, mirroring the
    ''' upper-only group above.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Only the time stamp is defaulted here; every other argument is passed on as given.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Agent-free, time-stamp-free overloads with explicit bounds.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Single-filter overloads with explicit bounds; all other filter slots are defaulted.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function MaxOnHoldDuration(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Language with bounds is the last forwarding overload before the one that does the work.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        MaxOnHoldDuration = MaxOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Every other MaxOnHoldDuration call ends here. The implicit return variable MaxOnHoldDuration
    ''' serves as the output target of TryGetValue and as the value later stored, so on a cache hit
    ''' nothing else runs and the stored TimeSpan is returned as is.
    ''' </summary>
    Public Function MaxOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan

        ' This single key serves both as the cache key and as the selector for the statistics
        ' entries.
        Dim ConversationResultDictKey As RealtimeAgentConversationStatisticsKey

        ' All seven arguments, including both bounds, go into the key. The same filter with a
        ' different range, e.g. (0, 10) versus (0, 20), is therefore looked up and stored
        ' separately.
        ConversationResultDictKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' On a hit, TryGetValue has already written the cached value into the return variable and
        ' the body below is skipped. A stored result is returned unchanged until that entry is
        ' replaced or removed.
        If Not Me.MaxOnHoldDurationResults.TryGetValue(ConversationResultDictKey, MaxOnHoldDuration) Then

            Dim conversationResultData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))

            ' Which entries match the key is decided by getConversationResultData; this method
            ' only folds whatever it returns.
            conversationResultData = Me.getConversationResultData(ConversationResultDictKey)

            ' The guard is needed because Max over an empty sequence throws
            ' InvalidOperationException. With no matching entries, the branch below yields zero
            ' instead.
            If conversationResultData.Count > 0 Then

                ' Each matching entry's histogram reports its own maximum for lower and upper, and
                ' the largest of those wins. For example, entries giving 00:01:30 and 00:04:10
                ' return 00:04:10. The bounds reach the histogram here as well as being part of
                ' the selecting key.
                MaxOnHoldDuration = (From dictEntry As KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)
                                                In conversationResultData
                                                Select dictEntry.Value.ConversationHistogram.MaxOnHoldDuration(lower, upper)).Max()

            Else

                ' New TimeSpan is zero ticks, equal to TimeSpan.Zero. A query with no matching
                ' data therefore returns the same value as a real maximum of zero, and that zero
                ' is cached like any other result.
                MaxOnHoldDuration = New TimeSpan

            End If

            ' The computed value is stored even when it is the zero fallback. If another call
            ' stored a value for this key in the meantime, the update function replaces it with
            ' this call's result, so the last writer wins.
            Me.MaxOnHoldDurationResults.AddOrUpdate(ConversationResultDictKey,
                                                MaxOnHoldDuration,
                                                Function(ByVal key As RealtimeAgentConversationStatisticsKey, ByVal value As TimeSpan)
                                                    ' The update function ignores the existing value and
                                                    ' returns this call's freshly computed maximum.
                                                    Return MaxOnHoldDuration
                                                End Function
                                                )

        End If

    End Function

    ''' <summary>
    ''' Every MinOnHoldDuration overload here forwards with lower 0 and upper Integer.MaxValue, and
    ''' none of them takes a bound. For lower, that 0 matches what the Max overloads receive from
    ''' Nothing.
    ''' </summary>
    Public Function MinOnHoldDuration() As TimeSpan

        ' No filter at all: every filter slot is defaulted, so this is the query over all
        ' statistics for the range 0 to Integer.MaxValue.
        MinOnHoldDuration = MinOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The time stamp is the only filter; agent, skill and language are Nothing and the
    ''' conversation type is Undefined.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp and agent, with the conversation type left Undefined.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp and conversation type; the struct filters stay Nothing.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp and skill; the conversation type stays Undefined.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp and language; the remaining filters are defaulted as in the other overloads.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)


    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type; skill and language are Nothing.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, agent and skill, with the conversation type left Undefined.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and language; only the conversation type is defaulted.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, agent and language; skill Nothing, conversation type Undefined.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill; language alone is Nothing.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and language; skill alone is Nothing.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill without an agent.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, conversation type, skill and language without an agent; like the rest, it uses
    ''' the fixed range 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        MinOnHoldDuration = MinOnHoldDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)


    End Function

End Class
