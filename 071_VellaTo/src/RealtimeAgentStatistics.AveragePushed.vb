' Offers many convenience overloads of AveragePushed, each of which fills in the filters the
' caller leaves out and forwards to the seven-parameter AveragePushed(timeStamp, agent,
' conversationType, skill, language, lower, upper). An omitted timeStamp, agent, skill or language
' is passed as Nothing, an omitted conversation type as ConversationType.Undefined, an omitted
' lower bound as 0 and an omitted upper bound as Integer.MaxValue. The overloads form three
' blocks: one with no bounds, one taking only upper, and one taking lower and upper. No overload
' holds state or computes anything itself, so the seven-parameter method alone decides the result
' and how Nothing and Undefined are read.
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' The first block takes no bounds, so each call passes lower 0 and upper Integer.MaxValue, the
    ''' full non-negative Int32 range. For example, AveragePushed(ts, a, ct) forwards as
    ''' AveragePushed(ts, a, ct, Nothing, Nothing, 0, 2147483647). Skill and language are Nothing
    ''' here.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Double
        Return AveragePushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Double
        Return AveragePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language are both given. The core method's argument order puts skill fourth and
    ''' language fifth, and every forwarding call keeps that order.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Nothing fills the skill slot. Nothing converts to any parameter type, so the compiler would
    ''' accept Nothing in the wrong slot. When editing these calls, keep skill fourth and language
    ''' fifth by position.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill are forwarded unchanged, language is Nothing, and the
    ''' bounds are the default 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return AveragePushed(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Mirrors the previous overload with language in place of skill, so the fourth argument is
    ''' Nothing and the fifth carries the language.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here the agent is omitted, so Nothing takes the second position while timeStamp stays
    ''' first. For example, AveragePushed(ts, ct, sk) becomes AveragePushed(ts, Nothing, ct, sk,
    ''' Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return AveragePushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the agent is supplied, so only the agent slot and the two bounds are
    ''' defaulted.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, conversation type and language are kept. Nothing is passed for both agent and
    ''' skill.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only timeStamp, skill and language are kept. Agent becomes Nothing and the conversation type
    ''' becomes Undefined.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads without a timeStamp pass Nothing as the first argument. All other defaults follow
    ''' the same pattern as the timestamped versions above. For example, AveragePushed(a, ct)
    ''' becomes AveragePushed(Nothing, a, ct, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Double
        Return AveragePushed(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and skill are kept. Timestamp and language are Nothing, and the conversation type is
    ''' Undefined.
    ''' </summary>
    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Double
        Return AveragePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language are kept. Only timeStamp, the conversation type and the bounds are
    ''' defaulted.
    ''' </summary>
    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return AveragePushed(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the fullest overload without a timestamp. It differs from the core call only in the
    ''' Nothing timestamp and the default bounds.
    ''' </summary>
    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With neither timeStamp nor agent, the first two arguments are both Nothing. The filtering
    ''' then rests on conversation type and skill.
    ''' </summary>
    Public Overloads Function AveragePushed(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return AveragePushed(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AveragePushed(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AveragePushed(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language are kept. Timestamp and agent are Nothing, and the conversation type is
    ''' Undefined.
    ''' </summary>
    Public Overloads Function AveragePushed(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The single-filter overloads each keep exactly one filter. They pass Nothing or Undefined for
    ''' the other four, plus the default bounds.
    ''' </summary>
    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent) As Double
        Return AveragePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AveragePushed(conversationType As ConversationType) As Double
        Return AveragePushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only skill is kept. The core call receives Nothing, Nothing, Undefined, skill, Nothing, 0,
    ''' Integer.MaxValue.
    ''' </summary>
    Public Overloads Function AveragePushed(skill As GeneralDefinitions.Struct_Skill) As Double
        Return AveragePushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AveragePushed(language As GeneralDefinitions.Struct_Language) As Double
        Return AveragePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The second block accepts an upper bound while lower stays 0. For example, AveragePushed(50)
    ''' forwards as AveragePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0,
    ''' 50). A lone integer is always read as the upper bound, never the lower.
    ''' </summary>
    Public Overloads Function AveragePushed(upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp plus upper bound. Every other filter is defaulted, and lower is 0.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent with an explicit upper bound. For example, AveragePushed(ts, a, 10) becomes
    ''' AveragePushed(ts, a, Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The conversation type sits between timeStamp and upper. The agent slot is filled with
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper-bound versions follow the first block's layout and parameter order, with upper
    ''' appended last. Lower is still 0.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This is the widest timestamped overload without a conversation type. Undefined is forwarded
    ''' in third position, and upper goes to the seventh argument.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, conversation type and skill are kept, the agent is Nothing, and upper is
    ''' forwarded as given.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, skill and language are kept with the upper bound. Agent is Nothing and the
    ''' conversation type is Undefined.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper-bound overloads without a timestamp start with Nothing. For example, AveragePushed(a,
    ''' ct, 25) becomes AveragePushed(Nothing, a, ct, Nothing, Nothing, 0, 25).
    ''' </summary>
    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are kept with the upper bound. The conversation type is Undefined.
    ''' </summary>
    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the fullest overload without a timestamp in this block. Only the timestamp and the
    ''' lower bound are defaulted.
    ''' </summary>
    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' With no agent or timestamp, the first two arguments are Nothing. Upper is passed through as
    ''' given.
    ''' </summary>
    Public Overloads Function AveragePushed(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AveragePushed(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AveragePushed(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language are kept with an upper bound. The other filters are Nothing or Undefined.
    ''' </summary>
    Public Overloads Function AveragePushed(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AveragePushed(conversationType As ConversationType, upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AveragePushed(skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last single-filter overload of the upper-bound block. Lower is 0 and upper is
    ''' passed as given.
    ''' </summary>
    Public Overloads Function AveragePushed(language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The third block takes both bounds, lower first and upper second. For example,
    ''' AveragePushed(5, 20) forwards lower 5 and upper 20 with every filter defaulted. Neither
    ''' bound is compared with the other here, so (20, 5) reaches the core method as lower 20, upper
    ''' 5.
    ''' </summary>
    Public Overloads Function AveragePushed(lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp with both bounds. Agent, skill and language are Nothing, and the conversation type
    ''' is Undefined.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and timestamp with both bounds. For example, AveragePushed(ts, a, 1, 9) becomes
    ''' AveragePushed(ts, a, Undefined, Nothing, Nothing, 1, 9).
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both-bound versions follow the first block's parameter layout, with lower and upper
    ''' appended. Each forwards them unchanged as the sixth and seventh arguments.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, agent, skill and language are kept with both bounds. Only the conversation type
    ''' is defaulted, to Undefined.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, conversation type, skill and language are kept with both bounds. The agent is
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AveragePushed(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both-bound overloads without a timestamp pass Nothing first. For example, AveragePushed(a,
    ''' ct, 0, 100) becomes AveragePushed(Nothing, a, ct, Nothing, Nothing, 0, 100).
    ''' </summary>
    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are kept with both bounds, and the conversation type is Undefined.
    ''' </summary>
    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type, skill and language are kept with both bounds. This differs from
    ''' the core call only by the Nothing timestamp.
    ''' </summary>
    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' No timestamp or agent, so the first two arguments are Nothing. Conversation type, skill and
    ''' both bounds are passed through.
    ''' </summary>
    Public Overloads Function AveragePushed(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePushed(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AveragePushed(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language are kept with both bounds. Timestamp and agent are Nothing, and the
    ''' conversation type is Undefined.
    ''' </summary>
    Public Overloads Function AveragePushed(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AveragePushed(agent As GeneralDefinitions.Struct_Agent, lower As Int32, upper As Int32) As Double
        Return AveragePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

End Class
