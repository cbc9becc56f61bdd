' Works out how long conversations spent rejected, filtered by any mix of timestamp, agent,
' conversation type, skill, language and a lower/upper range. Every RejectedDuration overload
' forwards to the seven-parameter RejectedDuration, using Nothing for an agent, skill or language
' it does not take, ConversationType.Undefined for a missing type, Nothing for a missing timestamp
' and 0 for a missing lower bound. That full overload packs all seven values into a
' RealtimeAgentConversationStatisticsKey and looks it up in the shared RejectedDurationResults
' cache. On a miss it fetches the matching result data with getConversationResultData, adds up
' each entry's histogram RejectedDuration over the range, and stores the total under the key. The
' MaxRejectedDuration overloads forward to the seven-parameter MaxRejectedDuration with the range
' fixed at 0 to Integer.MaxValue. Option Strict On forbids implicit narrowing, which keeps the
' Integer and ConversationType parameters of the overloads apart.
Option Strict On
Option Explicit On

Imports System.Collections.Concurrent
Imports System.Net.Sockets
Imports wellevex.EMail.Schedule
Imports System.Linq
Imports DevExpress.Office.Utils
Imports DevExpress.DocumentView
Imports DevExpress.CodeParser
Imports DevExpress.XtraScheduler.Internal
Imports DevExpress.DXperience.Demos
Imports System.IO.Compression
Imports wellevex.eservice
Imports System.Data.Linq
Imports System.Data.SqlClient
Imports VellaTo.GeneralDefinitions


Partial Public Class RealtimeAgentStatistics

#Region "Define Variables"

#Region "RejectedDuration"
#End Region
#End Region

#Region "Public Functions"
#Region "Rejected Duration"


#Region "RejectedDuration"

    ''' <summary>
    ''' Applies the timestamp and conversation-type filters. Agent, skill and language are passed as
    ''' Nothing, and the lower bound is fixed at 0, so the caller supplies only the upper end of the
    ''' range.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal conversationType As ConversationType,
                         ByVal upper As Integer) As TimeSpan
        ' Arguments reach the full overload in one fixed order: timestamp, agent, conversation
        ' type, skill, language, lower, upper. Each shorter overload keeps that order and fills
        ' only the slots its own signature lacks.
        Return RejectedDuration(timeStamp,
                       Nothing,
                       conversationType,
                       Nothing,
                       Nothing,
                       0, upper)

    End Function

    ''' <summary>
    ''' Filters by skill within a timestamp. The type slot gets ConversationType.Undefined, the
    ''' value every overload here uses when it takes no conversation type. Agent and language are
    ''' passed as Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal skill As Struct_Skill,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       Nothing,
                       ConversationType.Undefined,
                       skill,
                       Nothing,
                       0, upper)
    End Function

    ''' <summary>
    ''' Filters by language within a timestamp. As in the other upper-only overloads, the range
    ''' starts at 0, so a nonzero lower bound needs one of the variants that take both lower and
    ''' upper.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       Nothing,
                       ConversationType.Undefined,
                       Nothing,
                       language,
                       0, upper)
    End Function

    ''' <summary>
    ''' Forwards the timestamp, agent and conversation type unchanged, with skill and language left
    ''' as Nothing. For example, the call (ts, a, t, 60) becomes the full call (ts, a, t, Nothing,
    ''' Nothing, 0, 60).
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       conversationType,
                       Nothing,
                       Nothing,
                       0, upper)
    End Function

    ''' <summary>
    ''' Filters by agent and skill within a timestamp. The type slot gets Undefined because this
    ''' signature has no place for a conversation type.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal skill As Struct_Skill,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       ConversationType.Undefined,
                       skill,
                       Nothing,
                       0, upper)
    End Function

    ''' <summary>
    ''' Takes three of the four entity filters. Only the conversation type is defaulted, to
    ''' Undefined.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       ConversationType.Undefined,
                       skill,
                       language,
                       0, upper)
    End Function

    ''' <summary>
    ''' Filters by agent and language. Nothing goes in the fourth (skill) slot so that the language
    ''' lands in the fifth position, where the full overload expects it.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       ConversationType.Undefined,
                       Nothing,
                       language,
                       0, upper)
    End Function

    ''' <summary>
    ''' Filters by agent, conversation type and skill, with language left as Nothing. Skill and
    ''' language have different types, so this overload and the next one have the same parameter
    ''' count without clashing.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       conversationType,
                       skill,
                       Nothing,
                       0, upper)
    End Function

    ''' <summary>
    ''' Same shape as the overload above, but passes a language instead of a skill. Skill is left as
    ''' Nothing, in the fourth slot.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       conversationType,
                       Nothing,
                       language,
                       0, upper)
    End Function

    ''' <summary>
    ''' No agent is named here: the second argument is Nothing, and the timestamp, conversation type
    ''' and skill make up the rest of the key.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       Nothing,
                       conversationType,
                       skill,
                       Nothing,
                       0, upper)
    End Function

    ''' <summary>
    ''' Combines conversation type, skill and language within a timestamp. Agent is the only filter
    ''' left as Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       Nothing,
                       conversationType,
                       skill,
                       language,
                       0, upper)
    End Function

    ''' <summary>
    ''' Filters by timestamp, conversation type and language. Both the agent and skill slots get
    ''' Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal conversationType As ConversationType,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                                Nothing,
                                conversationType,
                                Nothing,
                                language,
                                0, upper)
    End Function

    ''' <summary>
    ''' Filters by timestamp, skill and language. Agent is Nothing and the type is Undefined.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                                Nothing,
                                ConversationType.Undefined,
                                skill,
                                language,
                                0, upper)
    End Function

    ''' <summary>
    ''' First of the overloads without a timestamp. Nothing goes in the first slot, so the key
    ''' carries no timestamp, only the agent and conversation type given here.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       conversationType,
                       Nothing,
                       Nothing,
                       0, upper)
    End Function

    ''' <summary>
    ''' Agent and skill with no timestamp. The type slot falls back to Undefined.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal skill As Struct_Skill,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       ConversationType.Undefined,
                       skill,
                       Nothing,
                       0, upper)
    End Function

    ''' <summary>
    ''' Agent and language with no timestamp. The skill slot is filled with Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       ConversationType.Undefined,
                       Nothing,
                       language,
                       0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with no timestamp. Conversation type is the only defaulted filter
    ''' besides the timestamp.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       ConversationType.Undefined,
                       skill,
                       language,
                       0, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill with no timestamp. Language is Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       conversationType,
                       skill,
                       Nothing,
                       0, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and language with no timestamp. Skill is Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       conversationType,
                       Nothing,
                       language,
                       0, upper)
    End Function

    ''' <summary>
    ''' All four entity filters with no timestamp. Apart from lower being fixed at 0, this differs
    ''' from the full overload only in the missing timestamp.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       conversationType,
                       skill,
                       language,
                       0, upper)
    End Function

    ''' <summary>
    ''' Conversation type and skill alone. Timestamp, agent and language are all Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       conversationType,
                       skill,
                       Nothing,
                       0, upper)
    End Function

    ''' <summary>
    ''' Conversation type and language alone. Three Nothing slots, for timestamp, agent and skill,
    ''' surround them.
    ''' </summary>
    Public Function RejectedDuration(ByVal conversationType As ConversationType,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       conversationType,
                       Nothing,
                       language,
                       0, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language. Timestamp and agent are left as Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       conversationType,
                       skill,
                       language,
                       0, upper)
    End Function

    ''' <summary>
    ''' Skill and language only. The type is Undefined, and timestamp and agent are Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       ConversationType.Undefined,
                       skill,
                       language,
                       0, upper)
    End Function

    ''' <summary>
    ''' Agent is the sole filter. Because the agent parameter is a Struct_Agent, not an Integer,
    ''' this overload cannot be confused with the (lower, upper) one further down.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       ConversationType.Undefined,
                       Nothing,
                       Nothing,
                       0, upper)
    End Function

    ''' <summary>
    ''' Conversation type is the sole filter, with the range running from 0 to upper.
    ''' </summary>
    Public Function RejectedDuration(ByVal conversationType As ConversationType,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       conversationType,
                       Nothing,
                       Nothing,
                       0, upper)
    End Function

    ''' <summary>
    ''' Skill is the sole filter. Every other slot is Nothing or Undefined, and lower is 0.
    ''' </summary>
    Public Function RejectedDuration(ByVal skill As Struct_Skill,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       ConversationType.Undefined,
                       skill,
                       Nothing,
                       0, upper)
    End Function

    ''' <summary>
    ''' Language is the sole filter, with the same defaults as the skill-only overload above.
    ''' </summary>
    Public Function RejectedDuration(ByVal language As Struct_Language,
                         ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       ConversationType.Undefined,
                       Nothing,
                       language,
                       0, upper)
    End Function


    ''' <summary>
    ''' Sets only the range and defaults every filter. Two Integer arguments match this signature
    ''' exactly, so it wins over the (ConversationType, Integer) overload. Option Strict On also
    ''' rules out converting an Integer to the enum implicitly.
    ''' </summary>
    Public Function RejectedDuration(ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       ConversationType.Undefined,
                       Nothing,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' From here on, each overload mirrors one above but lets the caller choose lower. The lower
    ''' value goes into the key and also straight into the histogram call, so the same pair reaches
    ''' the calculation by both paths.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        ' A timestamp with a custom range. All entity filters are Nothing and the type is
        ' Undefined.
        Return RejectedDuration(timeStamp,
                       Nothing,
                       ConversationType.Undefined,
                       Nothing,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp and agent with a caller-chosen range. Because the range is part of the key, the
    ''' totals for (0, 60) and (30, 60) are cached separately.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       ConversationType.Undefined,
                       Nothing,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp and conversation type with both range ends supplied.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal conversationType As ConversationType,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       Nothing,
                       conversationType,
                       Nothing,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp and skill with a caller-chosen range. Agent and language are passed as Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal skill As Struct_Skill,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       Nothing,
                       ConversationType.Undefined,
                       skill,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp and language with a caller-chosen range. The skill slot is Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       Nothing,
                       ConversationType.Undefined,
                       Nothing,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, agent and conversation type with a custom range. Skill and language are left as
    ''' Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       conversationType,
                       Nothing,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, agent and skill with a custom range. The type is Undefined.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal skill As Struct_Skill,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       ConversationType.Undefined,
                       skill,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, agent, skill and language with a custom range. Only the conversation type is
    ''' defaulted.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       ConversationType.Undefined,
                       skill,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, agent and language with a custom range. Nothing fills the skill slot.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       ConversationType.Undefined,
                       Nothing,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, agent, type and skill with a custom range. Language alone is Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       conversationType,
                       skill,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, agent, type and language with a custom range. Skill alone is Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       agent,
                       conversationType,
                       Nothing,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type and skill with a custom range. Agent and language are Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       Nothing,
                       conversationType,
                       skill,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type, skill and language with a custom range. Agent is the one Nothing filter.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       Nothing,
                       conversationType,
                       skill,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type and language with a custom range. Agent and skill are Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal conversationType As ConversationType,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       Nothing,
                       conversationType,
                       Nothing,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, skill and language with a custom range. Agent is Nothing and the type is
    ''' Undefined.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp,
                       Nothing,
                       ConversationType.Undefined,
                       skill,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' No timestamp, with agent, type and a custom range. The first argument is Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       conversationType,
                       Nothing,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' No timestamp, with agent, skill and a custom range. The type is Undefined.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal skill As Struct_Skill,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       ConversationType.Undefined,
                       skill,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' No timestamp, with agent, language and a custom range.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       ConversationType.Undefined,
                       Nothing,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' No timestamp, with agent, skill, language and a custom range.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       ConversationType.Undefined,
                       skill,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' No timestamp, with agent, type, skill and a custom range. Language is Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       conversationType,
                       skill,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' No timestamp, with agent, type, language and a custom range. Skill is Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       conversationType,
                       Nothing,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the timestamp, plus both range ends. This is the closest of all the
    ''' overloads to the full seven-parameter version.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       conversationType,
                       skill,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill with a custom range. Timestamp, agent and language are Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       conversationType,
                       skill,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Type and language with a custom range.
    ''' </summary>
    Public Function RejectedDuration(ByVal conversationType As ConversationType,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       conversationType,
                       Nothing,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language with a custom range. Timestamp and agent are Nothing.
    ''' </summary>
    Public Function RejectedDuration(ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       conversationType,
                       skill,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with a custom range. The type is Undefined.
    ''' </summary>
    Public Function RejectedDuration(ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       ConversationType.Undefined,
                       skill,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Agent alone with a custom range. It is distinct from (agent, upper) because it takes one
    ''' more Integer.
    ''' </summary>
    Public Function RejectedDuration(ByVal agent As Struct_Agent,
                          ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       agent,
                       ConversationType.Undefined,
                       Nothing,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type alone with a custom range. It is distinct from (lower, upper) by its first
    ''' parameter's type.
    ''' </summary>
    Public Function RejectedDuration(ByVal conversationType As ConversationType,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       conversationType,
                       Nothing,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Skill alone with a custom range.
    ''' </summary>
    Public Function RejectedDuration(ByVal skill As Struct_Skill,
                        ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       ConversationType.Undefined,
                       skill,
                       Nothing,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Language alone with a custom range, the last of the forwarding overloads.
    ''' </summary>
    Public Function RejectedDuration(ByVal language As Struct_Language,
                        ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing,
                       Nothing,
                       ConversationType.Undefined,
                       Nothing,
                       language,
                       lower, upper)
    End Function

    ''' <summary>
    ''' Every RejectedDuration overload above ends here. This version looks up the cache by the full
    ''' key and otherwise computes the total from the histograms of the result data.
    ''' </summary>
    Public Function RejectedDuration(ByVal timeStamp As TimeStamp,
                         ByVal agent As Struct_Agent,
                         ByVal conversationType As ConversationType,
                         ByVal skill As Struct_Skill,
                         ByVal language As Struct_Language,
                         ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        ' Left at its default of zero ticks. TryGetValue fills it on a cache hit, and the branch
        ' below sets it on a miss.
        Dim retVal As TimeSpan
        ' Every filter and both range ends go into the key, so two calls that differ only in lower
        ' or upper get separate cache entries and separate totals.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, conversationType, skill, language, lower, upper)
        ' On a hit the stored total is returned as is, and getConversationResultData is not called
        ' again for a key the cache treats as equal.
        If Not RejectedDurationResults.TryGetValue(key, retVal) Then
            ' The whole key is handed over, so the filters applied here are the ones the key
            ' holds. Lower and upper are used again below for the histogram, so the range reaches
            ' the calculation both through the key and directly.
            Dim results = getConversationResultData(key)
            ' Sums only when there is at least one entry. An empty set takes the explicit zero
            ' branch below.
            If results.Count > 0 Then
                ' Adds raw Ticks and wraps the sum in a new TimeSpan. For example, entries of 30 s
                ' and 45 s give 300,000,000 + 450,000,000 = 750,000,000 ticks, which is 75 s.
                ' LINQ's Long Sum raises OverflowException if the total exceeds Long.
                retVal = New TimeSpan(results.Sum(Function(p) p.Value.ConversationHistogram.RejectedDuration(lower, upper).Ticks))
            Else
                ' No matching data gives zero, and that zero is cached like any other result.
                retVal = TimeSpan.Zero
            End If
            ' If another call stored this key after the TryGetValue check, the update lambda
            ' replaces that value with the one just computed. Two callers that miss at the same
            ' moment may therefore both compute, and the later write is kept.
            RejectedDurationResults.AddOrUpdate(key, retVal, Function(yk, yv) retVal)
        End If
        ' On both paths, the value returned is the value now held in the cache for this key.
        Return retVal
    End Function


#End Region

#Region "MaxRejectedDuration"

    ''' <summary>
    ''' Applies no filters: every slot is Nothing or Undefined, and the range runs from 0 to
    ''' Integer.MaxValue, the widest non-negative Integer range.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration() As TimeSpan
        Return MaxRejectedDuration(Nothing,
                       Nothing, ConversationType.Undefined,
                       Nothing,
                       Nothing,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the timestamp is set. The range is always 0 to Integer.MaxValue in these overloads, and
    ''' none of them let the caller narrow it.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       Nothing,
                       ConversationType.Undefined,
                       Nothing,
                       Nothing,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and agent. The type is Undefined, and skill and language are Nothing.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       agent, ConversationType.Undefined,
                       Nothing,
                       Nothing,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and conversation type. All three entity slots are Nothing.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       Nothing,
                       conversationType,
                       Nothing,
                       Nothing,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and skill. Agent and language are Nothing.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       Nothing,
                       ConversationType.Undefined,
                       skill,
                       Nothing,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and language. Agent and skill are Nothing, and the type is Undefined.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       Nothing,
                       ConversationType.Undefined,
                       Nothing,
                       language,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, agent and conversation type, with skill and language left as Nothing.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       agent, conversationType,
                       Nothing,
                       Nothing,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, agent and skill, with the type Undefined and language Nothing.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       agent, ConversationType.Undefined,
                       skill,
                       Nothing,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, agent, skill and language. Only the conversation type is defaulted.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       agent, ConversationType.Undefined,
                       skill,
                       language,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, agent and language. Nothing sits in the skill slot so that language stays fifth.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       agent, ConversationType.Undefined,
                       Nothing,
                       language,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, agent, type and skill. Language is Nothing.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       agent, conversationType,
                       skill,
                       Nothing,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, agent, type and language. Skill is Nothing.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       agent, conversationType,
                       Nothing,
                       language,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, type and skill. Agent and language are Nothing.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       Nothing,
                       conversationType,
                       skill,
                       Nothing,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, type, skill and language. Agent is the only Nothing filter.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       Nothing,
                       conversationType,
                       skill,
                       language,
                       0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, type and language. Agent and skill are Nothing, and the range is again fixed at 0
    ''' to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function MaxRejectedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return MaxRejectedDuration(timeStamp,
                       Nothing,
                       conversationType,
                       Nothing,
                       language,
                       0, Integer.MaxValue)
    End Function


#End Region


#End Region
#End Region

End Class
