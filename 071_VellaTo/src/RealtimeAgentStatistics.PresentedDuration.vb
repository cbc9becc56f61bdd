' Totals the presented duration held in conversation histograms for the entries that match a
' filter of time stamp, agent, conversation type, skill, language and a lower/upper bound pair,
' and caches each total under that filter. Every short PresentedDuration overload fills the
' filters it lacks with Nothing or ConversationType.Undefined and forwards to the seven-parameter
' PresentedDuration. That method builds a RealtimeAgentConversationStatisticsKey, answers from the
' shared PresentedDurationResults cache when it can, and otherwise asks getConversationResultData
' for the matching entries and sums their histogram values. The MaxPresentedDuration overloads
' follow the same pattern but forward to a seven-parameter MaxPresentedDuration, with a lower
' bound of zero and an upper bound of Integer.MaxValue.
Option Strict Off
Option Explicit On
Imports System.Collections.Concurrent
Partial Public Class RealtimeAgentStatistics

#Region "PresentedDuration"
    ''' <summary>
    ''' Filters by time stamp, conversation type and skill and passes agent, language and lower as
    ''' Nothing. An Integer parameter receives Nothing as 0, so the bound pair sent to the
    ''' histograms is 0 to upper; for example, upper 30 yields the key (timeStamp, Nothing,
    ''' conversationType, skill, Nothing, 0, 30).
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     Nothing,
                                     conversationType,
                                     skill,
                                     Nothing,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Works the same way as the previous overload but also keeps the language. Only the agent
    ''' stays Nothing and lower becomes 0, so upper 120 gives the key (timeStamp, Nothing,
    ''' conversationType, skill, language, 0, 120), which the cache keeps apart from the same call
    ''' without a language.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     Nothing,
                                     conversationType,
                                     skill,
                                     language,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Keeps the time stamp, conversation type and language and passes Nothing for the skill and
    ''' agent. Lower falls to 0 through Nothing, so the histograms are queried from 0 up to the
    ''' given upper value.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      conversationType As ConversationType,
                                      language As GeneralDefinitions.Struct_Language,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     Nothing,
                                     conversationType,
                                     Nothing,
                                     language,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Has no conversation type parameter, so it passes ConversationType.Undefined in that slot.
    ''' The agent is Nothing and lower is 0, which makes the key (timeStamp, Nothing, Undefined,
    ''' skill, language, 0, upper).
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     Nothing,
                                     ConversationType.Undefined,
                                     skill,
                                     language,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Opens the agent-based family, which takes no time stamp and therefore passes Nothing for it.
    ''' The key then holds the default TimeStamp value alongside the agent and conversation type,
    ''' with skill and language left as Nothing and lower 0.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     conversationType,
                                     Nothing,
                                     Nothing,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Agent and skill with no conversation type: that slot gets ConversationType.Undefined, and
    ''' time stamp and language get Nothing. An upper of 45 becomes the key (Nothing, agent,
    ''' Undefined, skill, Nothing, 0, 45).
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     ConversationType.Undefined,
                                     skill,
                                     Nothing,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Mirrors the agent-and-skill overload with the language in place of the skill; the skill,
    ''' time stamp and lower slots all receive Nothing, and lower reads as 0 in the key.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      language As GeneralDefinitions.Struct_Language,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     ConversationType.Undefined,
                                     Nothing,
                                     language,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Agent with both skill and language, conversation type Undefined, time stamp Nothing. Because
    ''' the key carries every argument, this total is cached separately from the agent-and-skill and
    ''' agent-and-language totals.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     ConversationType.Undefined,
                                     skill,
                                     language,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and skill are kept; time stamp and language are Nothing, and lower
    ''' becomes 0 so the bound pair is 0 to upper.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     conversationType,
                                     skill,
                                     Nothing,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and language are kept while skill and time stamp become Nothing;
    ''' the lower bound is again 0 through Nothing.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      language As GeneralDefinitions.Struct_Language,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     conversationType,
                                     Nothing,
                                     language,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' The richest overload without a time stamp or lower bound: only the time stamp slot and lower
    ''' are Nothing, so an upper of 10 produces the key (Nothing, agent, conversationType, skill,
    ''' language, 0, 10).
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     conversationType,
                                     skill,
                                     language,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Starts the overloads with neither agent nor time stamp; both pass as Nothing, together with
    ''' the language, and lower becomes 0.
    ''' </summary>
    Public Function PresentedDuration(conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     conversationType,
                                     skill,
                                     Nothing,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Conversation type and language only; time stamp, agent and skill are Nothing, and the
    ''' histograms are queried from 0 to upper.
    ''' </summary>
    Public Function PresentedDuration(conversationType As ConversationType,
                                      language As GeneralDefinitions.Struct_Language,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     conversationType,
                                     Nothing,
                                     language,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Conversation type, skill and language with no agent or time stamp; these two become Nothing
    ''' and lower becomes 0 in the key.
    ''' </summary>
    Public Function PresentedDuration(conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     conversationType,
                                     skill,
                                     language,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Skill and language only, so the conversation type slot gets ConversationType.Undefined and
    ''' time stamp and agent get Nothing. With upper 60 the key is (Nothing, Nothing, Undefined,
    ''' skill, language, 0, 60).
    ''' </summary>
    Public Function PresentedDuration(skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     ConversationType.Undefined,
                                     skill,
                                     language,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Agent alone: every other filter is Nothing or Undefined and lower is 0, so the result covers
    ''' whatever getConversationResultData returns for that agent key with the bound pair 0 to
    ''' upper.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     ConversationType.Undefined,
                                     Nothing,
                                     Nothing,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Conversation type alone, with all other filters Nothing and lower 0. A call whose first
    ''' argument is a ConversationType value binds here instead of to the (lower, upper) overload,
    ''' because the enum type matches this parameter exactly.
    ''' </summary>
    Public Function PresentedDuration(conversationType As ConversationType,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     conversationType,
                                     Nothing,
                                     Nothing,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Skill alone: conversation type is Undefined, the rest Nothing, and the bound pair runs from
    ''' 0 to upper.
    ''' </summary>
    Public Function PresentedDuration(skill As GeneralDefinitions.Struct_Skill,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     ConversationType.Undefined,
                                     skill,
                                     Nothing,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Language alone: conversation type is Undefined, time stamp, agent and skill are Nothing, and
    ''' lower is 0.
    ''' </summary>
    Public Function PresentedDuration(language As GeneralDefinitions.Struct_Language,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     ConversationType.Undefined,
                                     Nothing,
                                     language,
                                     Nothing,
                                     upper)
    End Function
    ''' <summary>
    ''' Sets both bounds with no filter at all, so every filter slot is Nothing or Undefined. Two
    ''' Integer arguments bind here because this is the only overload whose first parameter is
    ''' Integer. Passing lower 5 and upper 20 yields the key (Nothing, Nothing, Undefined, Nothing,
    ''' Nothing, 5, 20). Nothing checks that lower is at most upper; the pair goes into the key and
    ''' to each histogram as given.
    ''' </summary>
    Public Function PresentedDuration(lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     ConversationType.Undefined,
                                     Nothing,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Starts the overloads that take an explicit lower bound, which is passed on unchanged instead
    ''' of becoming 0. Only the time stamp filters here; agent, skill and language are Nothing and
    ''' the conversation type is Undefined.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     Nothing,
                                     ConversationType.Undefined,
                                     Nothing,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp and agent with explicit bounds; conversation type is Undefined and skill and
    ''' language are Nothing. For lower 10 and upper 30 the key is (timeStamp, agent, Undefined,
    ''' Nothing, Nothing, 10, 30).
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     agent,
                                     ConversationType.Undefined,
                                     Nothing,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp and conversation type with both bounds; agent, skill and language pass as
    ''' Nothing.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      conversationType As ConversationType,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     Nothing,
                                     conversationType,
                                     Nothing,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp and skill with both bounds; agent and language are Nothing and the conversation
    ''' type is Undefined.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     Nothing,
                                     ConversationType.Undefined,
                                     skill,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp and language with both bounds; agent and skill are Nothing and the conversation
    ''' type slot gets ConversationType.Undefined.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     Nothing,
                                     ConversationType.Undefined,
                                     Nothing,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent and conversation type with both bounds; skill and language remain Nothing
    ''' in the key.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     agent,
                                     conversationType,
                                     Nothing,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent and skill with both bounds; the conversation type is Undefined and the
    ''' language is Nothing.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     agent,
                                     ConversationType.Undefined,
                                     skill,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent, skill and language with both bounds; only the conversation type is filled
    ''' in, as ConversationType.Undefined.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     agent,
                                     ConversationType.Undefined,
                                     skill,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent and language with both bounds; the skill is Nothing and the conversation
    ''' type is Undefined.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     agent,
                                     ConversationType.Undefined,
                                     Nothing,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent, conversation type and skill with both bounds; only the language slot is
    ''' Nothing.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     agent,
                                     conversationType,
                                     skill,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent, conversation type and language with both bounds; only the skill slot is
    ''' Nothing.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     agent,
                                     conversationType,
                                     Nothing,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type and skill with both bounds; agent and language pass as
    ''' Nothing.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     Nothing,
                                     conversationType,
                                     skill,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type, skill and language with both bounds; only the agent is
    ''' Nothing, so lower 0 and upper 15 give (timeStamp, Nothing, conversationType, skill,
    ''' language, 0, 15).
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     Nothing,
                                     conversationType,
                                     skill,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type and language with both bounds; agent and skill are Nothing.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      conversationType As ConversationType,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     Nothing,
                                     conversationType,
                                     Nothing,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language with both bounds; the agent is Nothing and the conversation
    ''' type is Undefined.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(timeStamp,
                                     Nothing,
                                     ConversationType.Undefined,
                                     skill,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Agent and conversation type with both bounds; the time stamp passes as Nothing, as do skill
    ''' and language.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     conversationType,
                                     Nothing,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Agent and skill with both bounds; time stamp and language are Nothing and the conversation
    ''' type is Undefined.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     ConversationType.Undefined,
                                     skill,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Agent and language with both bounds; time stamp and skill are Nothing and the conversation
    ''' type is Undefined.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     ConversationType.Undefined,
                                     Nothing,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language with both bounds; only the time stamp is Nothing, and the
    ''' conversation type is Undefined.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     ConversationType.Undefined,
                                     skill,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and skill with both bounds; time stamp and language are Nothing.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     conversationType,
                                     skill,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and language with both bounds; time stamp and skill are Nothing.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     conversationType,
                                     Nothing,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Every filter except the time stamp, which passes as Nothing; each other argument goes into
    ''' the key in the same position as in the seven-parameter method.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     conversationType,
                                     skill,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Conversation type and skill with both bounds; time stamp, agent and language are Nothing.
    ''' </summary>
    Public Function PresentedDuration(conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     conversationType,
                                     skill,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Conversation type and language with both bounds; time stamp, agent and skill are Nothing.
    ''' </summary>
    Public Function PresentedDuration(conversationType As ConversationType,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     conversationType,
                                     Nothing,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Conversation type, skill and language with both bounds; time stamp and agent are Nothing.
    ''' </summary>
    Public Function PresentedDuration(conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     conversationType,
                                     skill,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Skill and language with both bounds; time stamp and agent are Nothing and the conversation
    ''' type is Undefined.
    ''' </summary>
    Public Function PresentedDuration(skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     ConversationType.Undefined,
                                     skill,
                                     language,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Agent alone with both bounds; everything else is Nothing or Undefined. Unlike the
    ''' agent-and-upper overload, a nonzero lower here gives a different cache key, so (agent, 0,
    ''' 30) and (agent, 5, 30) are computed and stored separately.
    ''' </summary>
    Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     agent,
                                     ConversationType.Undefined,
                                     Nothing,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Conversation type alone with both bounds; the other filters are Nothing. A ConversationType
    ''' first argument with two Integers binds here rather than to the time stamp or agent forms.
    ''' </summary>
    Public Function PresentedDuration(conversationType As ConversationType,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     conversationType,
                                     Nothing,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Skill alone with both bounds; the conversation type is Undefined and the rest are Nothing.
    ''' </summary>
    Public Function PresentedDuration(skill As GeneralDefinitions.Struct_Skill,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     ConversationType.Undefined,
                                     skill,
                                     Nothing,
                                     lower,
                                     upper)
    End Function
    ''' <summary>
    ''' Language alone with both bounds; the conversation type is Undefined and time stamp, agent
    ''' and skill are Nothing.
    ''' </summary>
    Public Function PresentedDuration(language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        Return PresentedDuration(Nothing,
                                     Nothing,
                                     ConversationType.Undefined,
                                     Nothing,
                                     language,
                                     lower,
                                     upper)
    End Function

    ''' <summary>
    ''' Every PresentedDuration overload ends up here. The seven values form the cache key, a miss
    ''' is computed from the matching entries' histograms, and the total is stored before it is
    ''' returned. Equal keys share one result, so two calls that differ only in a filter left as
    ''' Nothing or Undefined still get separate entries.
    ''' </summary>
    Public Function PresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As TimeSpan
        ' Receives the cached total from TryGetValue on a hit, or the freshly computed total on a
        ' miss; the same variable is then stored and returned.
        Dim res As TimeSpan
        ' All seven arguments, including the bound pair, go into the key, so a cache hit needs
        ' every filter and both bounds to compare equal with a stored key.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp _
                                                 , agent _
                                                 , conversationType _
                                                 , skill _
                                                 , language _
                                                 , lower _
                                                 , upper)
        ' On a hit the stored value is returned directly and getConversationResultData is not
        ' called, so later calls with an equal key reuse the stored total for as long as the entry
        ' remains.
        If Not PresentedDurationResults.TryGetValue(key, res) Then
            Dim data As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))
            ' The same key object that identifies the cache entry also selects the statistics
            ' entries, so the filter used for lookup and the filter used for computing always
            ' agree.
            data = getConversationResultData(key)
            ' Count() walks the sequence once, and Sum walks it again on the nonempty branch. An
            ' empty result takes the Else branch, so a filter that matches nothing stores and
            ' returns TimeSpan.Zero.
            If data.Count > 0 Then
                ' Each entry's histogram is asked for its presented duration between lower and
                ' upper, and the Ticks values are added as Long and wrapped back into a TimeSpan.
                ' For example, entries of 1.5 s and 2 s contribute 15,000,000 and 20,000,000
                ' ticks, giving 35,000,000 ticks, or 3.5 s. Enumerable.Sum over Long uses checked
                ' arithmetic, so a total beyond Long.MaxValue ticks throws OverflowException
                ' instead of wrapping.
                res = New TimeSpan(data.Sum(Function(x) x.Value.ConversationHistogram.PresentedDuration(lower, upper).Ticks))
            Else
                ' Zero is stored like any other result, so a filter that matched nothing is also
                ' answered from the cache afterwards.
                res = TimeSpan.Zero
            End If
            ' Adds the total if the key is absent. The update function ignores the existing value
            ' ts and returns this call's res, so when two callers miss on the same key at once,
            ' both compute and the later write replaces the earlier one with its own total.
            PresentedDurationResults.AddOrUpdate(key, res,
                                              Function(k As RealtimeAgentConversationStatisticsKey,
                                                     ts As TimeSpan) As TimeSpan
                                                  Return res
                                              End Function)
        End If
        ' The caller always gets the value this call computed or read, not a value read back from
        ' the cache after the write.
        Return res
    End Function
    ''' <summary>
    ''' Takes no arguments and passes Nothing or Undefined for every filter. Lower arrives as 0
    ''' through Nothing, and upper is Integer.MaxValue, the largest bound an Integer can express, so
    ''' the seven-parameter MaxPresentedDuration sees the widest possible range.
    ''' </summary>
    Public Function MaxPresentedDuration() As TimeSpan
        Return MaxPresentedDuration(Nothing,
                               Nothing,
                               ConversationType.Undefined,
                               Nothing,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Limits only by time stamp; the other filters are Nothing or Undefined, and the bounds are
    ''' again 0 and Integer.MaxValue.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               Nothing,
                               ConversationType.Undefined,
                               Nothing,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and agent; conversation type is Undefined, skill and language are Nothing, and
    ''' the bounds are fixed at 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               agent,
                               ConversationType.Undefined,
                               Nothing,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and conversation type; agent, skill and language pass as Nothing, with the same
    ''' fixed bounds.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      conversationType As ConversationType) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               Nothing,
                               conversationType,
                               Nothing,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and skill; the conversation type is Undefined and the agent and language are
    ''' Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               Nothing,
                               ConversationType.Undefined,
                               skill,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and language; the conversation type is Undefined and the agent and skill are
    ''' Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               Nothing,
                               ConversationType.Undefined,
                               Nothing,
                               language,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent and conversation type; skill and language are Nothing, and lower and upper
    ''' are 0 and Integer.MaxValue.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               agent,
                               conversationType,
                               Nothing,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent and skill; the conversation type is Undefined and the language is Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               agent,
                               ConversationType.Undefined,
                               skill,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent, skill and language; only the conversation type is filled in, as
    ''' Undefined, and the bounds keep their fixed values.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               agent,
                               ConversationType.Undefined,
                               skill,
                               language,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent and language; the skill is Nothing and the conversation type is Undefined.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               agent,
                               ConversationType.Undefined,
                               Nothing,
                               language,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent, conversation type and skill; only the language is Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               agent,
                               conversationType,
                               skill,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent, conversation type and language; only the skill is Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               agent,
                               conversationType,
                               Nothing,
                               language,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type and skill; agent and language are Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               Nothing,
                               conversationType,
                               skill,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type, skill and language; only the agent is Nothing, and the bounds
    ''' are 0 and Integer.MaxValue.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               Nothing,
                               conversationType,
                               skill,
                               language,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type and language; agent and skill are Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      conversationType As ConversationType,
                                      language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               Nothing,
                               conversationType,
                               Nothing,
                               language,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language; the agent is Nothing and the conversation type is Undefined.
    ''' </summary>
    Public Function MaxPresentedDuration(timeStamp As TimeStamp,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MaxPresentedDuration(timeStamp,
                               Nothing,
                               ConversationType.Undefined,
                               skill,
                               language,
                               Nothing,
                               Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Starts the MaxPresentedDuration overloads without a time stamp; that slot receives Nothing,
    ''' and here skill and language do too.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType) As TimeSpan
        Return MaxPresentedDuration(Nothing,
                               agent,
                               conversationType,
                               Nothing,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent and skill; time stamp and language are Nothing and the conversation type is Undefined,
    ''' with bounds 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MaxPresentedDuration(Nothing,
                               agent,
                               ConversationType.Undefined,
                               skill,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and language; time stamp and skill are Nothing and the conversation type is Undefined.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MaxPresentedDuration(Nothing,
                               agent,
                               ConversationType.Undefined,
                               Nothing,
                               language,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, skill and language; the time stamp is Nothing and the conversation type is Undefined.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MaxPresentedDuration(Nothing,
                               agent,
                               ConversationType.Undefined,
                               skill,
                               language,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, conversation type and skill; time stamp and language are Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MaxPresentedDuration(Nothing,
                               agent,
                               conversationType,
                               skill,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, conversation type and language; time stamp and skill are Nothing.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MaxPresentedDuration(Nothing,
                               agent,
                               conversationType,
                               Nothing,
                               language,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, conversation type, skill and language; only the time stamp is Nothing, and the bounds
    ''' stay fixed at 0 and Integer.MaxValue.
    ''' </summary>
    Public Function MaxPresentedDuration(agent As GeneralDefinitions.Struct_Agent,
                                      conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill,
                                      language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MaxPresentedDuration(Nothing,
                               agent,
                               conversationType,
                               skill,
                               language,
                               Nothing,
                               Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Conversation type and skill with no time stamp or agent; these, along with the language,
    ''' pass as Nothing, and the bounds are 0 to Integer.MaxValue like every other
    ''' MaxPresentedDuration overload here.
    ''' </summary>
    Public Function MaxPresentedDuration(conversationType As ConversationType,
                                      skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MaxPresentedDuration(Nothing,
                               Nothing,
                               conversationType,
                               skill,
                               Nothing,
                               Nothing,
                               Integer.MaxValue)
    End Function

#End Region

End Class
