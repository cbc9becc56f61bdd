' Computes the smallest value that entry histograms report through MinTotalConnected for a
' lower/upper bound pair, filtered by any mix of time stamp, agent, conversation type, skill and
' language, and caches each answer. Every public MinConnected overload fills in the criteria it
' does not take and hands all seven values to the full overload, which is the only one that reads
' data. Omitted criteria become Nothing, an omitted conversation type becomes
' ConversationType.Undefined, and an omitted lower bound becomes 0. The full overload turns the
' seven values into a RealtimeAgentConversationStatisticsKey and checks MinConnectedResults. Only
' on a miss does it ask getConversationResultData for matching entries, reduce them to one minimum
' and store that minimum. The AverageConnected overloads forward to the seven-argument
' AverageConnected in the same way, with lower fixed at 0 and upper defaulting to
' Integer.MaxValue.
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Every MinConnected overload needs an explicit upper bound; unlike AverageConnected, none of
    ''' them defaults it. Here lower becomes 0, and agent and conversation type are left unset.
    ''' MinConnected(ts, skill, lang, 60) therefore builds its key from (ts, Nothing, Undefined,
    ''' skill, lang, 0, 60).
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads without a time stamp pass Nothing for it, and Nothing for skill and language when
    ''' those are not taken. For example, MinConnected(agent, type, 90) builds its key from
    ''' (Nothing, agent, type, Nothing, Nothing, 0, 90).
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' No conversation type is taken here, so ConversationType.Undefined goes into the key for it.
    ''' Time stamp and language go in as Nothing, and lower is 0.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same shape as the skill form above, with language in the slot and skill passed as Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only time stamp and conversation type are left unset here: the agent is combined with both
    ''' skill and language, and lower is 0.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill are passed through; time stamp and language go in as
    ''' Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and language are passed through; time stamp and skill go in as
    ''' Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the widest filter that still omits the time stamp and lower bound: the other four
    ''' criteria pass through unchanged.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent goes in as Nothing together with time stamp and language. The caller's conversation
    ''' type and skill are the only criteria set.
    ''' </summary>
    Public Function MinConnected(ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type and language are the only criteria set; time stamp, agent and skill are
    ''' Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language are set; the key has no time stamp or agent.
    ''' </summary>
    Public Function MinConnected(ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language are the only criteria, and the conversation type slot gets
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinConnected(ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The two-argument forms differ only in the type of their first parameter, so overload
    ''' resolution picks which criterion is set. Two Integer arguments select the (lower, upper)
    ''' form further down instead.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' MinConnected(type, 45) builds its key from (Nothing, Nothing, type, Nothing, Nothing, 0,
    ''' 45).
    ''' </summary>
    Public Function MinConnected(ByVal conversationType As ConversationType, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill is the only criterion; every other slot is unset, and the range runs from 0 to the
    ''' given upper bound.
    ''' </summary>
    Public Function MinConnected(ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language is the only criterion; every other slot is unset, and lower is 0.
    ''' </summary>
    Public Function MinConnected(ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This overload sets no criterion at all: all five criteria are unset and both bounds come
    ''' from the caller. MinConnected(30, 120) builds its key from (Nothing, Nothing, Undefined,
    ''' Nothing, Nothing, 30, 120).
    ''' </summary>
    Public Function MinConnected(ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here on the overloads take lower explicitly instead of fixing it at 0. Because lower is
    ''' part of the key, calls that differ only in lower get separate cache entries.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent are set; conversation type is Undefined, and skill and language are
    ''' Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and conversation type are set; agent, skill and language are Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill are set, with the caller's bounds.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language are set, with the caller's bounds.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The time stamp, agent and conversation type pass through. Skill and language are left unset,
    ''' so the match is not narrowed by them.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and skill are set; conversation type is Undefined and language is Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Everything except the conversation type is supplied; that slot gets
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and language are set; skill is Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill are set; only language is left as Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and language are set; only skill is left as Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill are set; agent and language are Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Every criterion except agent is supplied, so agent is the only slot passed as Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and language are set; agent and skill are Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language are set; agent is Nothing and conversation type is Undefined.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' These mirror the earlier no-time-stamp overloads but add lower. MinConnected(agent, type, 0,
    ''' 90) builds its key from the same arguments as MinConnected(agent, type, 90).
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and skill are set with the caller's range; with lower 0 this matches the
    ''' agent-and-skill form above.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and language are set with the caller's range; time stamp and skill are Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are set; time stamp is Nothing and conversation type is Undefined.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill are set; time stamp and language are Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and language are set; time stamp and skill are Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All criteria except the time stamp are supplied, along with both bounds.
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type and skill are set; time stamp, agent and language are Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type and language are set; time stamp, agent and skill are Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language are set; time stamp and agent are Nothing.
    ''' </summary>
    Public Function MinConnected(ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language are set, and the conversation type slot is Undefined.
    ''' </summary>
    Public Function MinConnected(ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' MinConnected(agent, 0, 120) builds its key from the same arguments as MinConnected(agent,
    ''' 120).
    ''' </summary>
    Public Function MinConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type alone, with both bounds from the caller.
    ''' </summary>
    Public Function MinConnected(ByVal conversationType As ConversationType, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill alone, with both bounds from the caller.
    ''' </summary>
    Public Function MinConnected(ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language alone, with both bounds from the caller.
    ''' </summary>
    Public Function MinConnected(ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        Return MinConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every other MinConnected overload ends here. The bounds are used twice: they go into the key
    ''' and are also passed to each histogram's MinTotalConnected. As a result, each distinct
    ''' combination of criteria and range is computed once and then served from MinConnectedResults.
    ''' </summary>
    Public Function MinConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal ConversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' The key does two jobs: it selects entries in getConversationResultData and it indexes
        ' the cache. Any argument left out of this constructor would let different requests share
        ' one cache slot.
        Dim resultKey As New RealtimeAgentConversationStatisticsKey(timeStamp,
                                                                    agent,
                                                                    ConversationType,
                                                                    skill,
                                                                    language,
                                                                    lower,
                                                                    upper)
        Dim result As Integer

        ' A hit returns the stored value without reading any entries. Nothing in this method
        ' removes or refreshes a cached result, so it stays as long as MinConnectedResults keeps
        ' it.
        If Not MinConnectedResults.TryGetValue(resultKey, result) Then
            ' This runs only on a cache miss, and the same key that missed picks the matching
            ' entries.
            Dim resultData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) =
                getConversationResultData(resultKey)

            ' Enumerable.Min over an empty sequence of Integer throws InvalidOperationException,
            ' so this count check is what keeps an empty match from failing.
            If resultData.Count > 0 Then
                ' This takes the smallest of the per-entry minima. For example, entries whose
                ' MinTotalConnected values are 45, 30 and 60 give 30. Only the entry's histogram is read;
                ' the key half of each pair plays no part here.
                result = resultData.Min(Function(x) x.Value.ConversationHistogram.MinTotalConnected(lower, upper))
            Else
                ' No matching entries gives 0. That 0 is cached and returned like any other
                ' result, so a caller cannot tell an empty match from a real minimum of 0.
                result = 0
            End If

            ' Two threads that miss on the same key can both compute. AddOrUpdate keeps whichever
            ' writes last, and the update lambda ignores the old value and writes that thread's
            ' own result.
            MinConnectedResults.AddOrUpdate(resultKey, result, Function() result)
        End If

        Return result
    End Function

    ''' <summary>
    ''' With no arguments, every criterion is unset and the range runs from 0 to Integer.MaxValue,
    ''' so no upper cut-off applies.
    ''' </summary>
    Public Overloads Function AverageConnected() As Double
        Return AverageConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Unlike MinConnected, these forms default upper to Integer.MaxValue, so a caller only passes
    ''' a bound to cut the range short.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp) As Double
        Return AverageConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and agent are set; conversation type is Undefined, and skill and language are
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal agent As GeneralDefinitions.Struct_Agent) As Double
        Return AverageConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and conversation type are set; the full range 0 to Integer.MaxValue applies.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal conversationType As ConversationType) As Double
        Return AverageConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type are passed through; skill and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal conversationType As ConversationType) As Double
        Return AverageConnected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except the conversation type is supplied; that slot gets
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill are set; language is Nothing.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageConnected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill are set; agent and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageConnected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal conversationType As ConversationType,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language are set; agent is Nothing and conversation type is Undefined.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads without a time stamp pass Nothing for it. AverageConnected(agent, type) sends
    ''' (Nothing, agent, type, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal conversationType As ConversationType) As Double
        Return AverageConnected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language are set; time stamp is Nothing and conversation type is Undefined.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageConnected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' All criteria except the time stamp are supplied, over the full range.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type and skill are set; time stamp, agent and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationType As ConversationType,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language are set, and the conversation type slot is Undefined.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The single-argument forms are told apart only by parameter type, and each sets exactly one
    ''' criterion.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal agent As GeneralDefinitions.Struct_Agent) As Double
        Return AverageConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationType As ConversationType) As Double
        Return AverageConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' An Integer argument selects this form rather than a criterion form, and lower stays 0.
    ''' AverageConnected(300) covers the range 0 to 300 with no criteria set.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal upper As Integer) As Double
        Return AverageConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This is the only AverageConnected form that takes both a time stamp and a bound. Lower is
    ''' still 0, because none of these forwarders takes a lower bound.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp,
                                     ByVal upper As Integer) As Double
        Return AverageConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

End Class
