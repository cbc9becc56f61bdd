' Averages a per-entry "unique pushed" figure over the conversation statistics entries that match
' a filter set, and offers UniquePicked entry points built the same way. Each short overload
' passes on the filters it takes and fills every other slot with a fixed default: Nothing for
' timeStamp, agent, skill and language, ConversationType.Undefined for the conversation type, 0
' for lower and Integer.MaxValue for upper. It then forwards to the seven-parameter overload of
' its own name. The seven-parameter AverageUniquePushed turns the filters into a
' RealtimeAgentConversationStatisticsKey and checks the shared AverageUniquePushedResults
' dictionary first. Only on a miss does it ask getConversationResultData for entries, average
' their histograms and store the result under that key.
Option Strict On
Option Explicit On
Option Infer On

Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' This overload and the language overload below are the only AverageUniquePushed forms that
    ''' take no upper, so the range is the full default 0 to Integer.MaxValue (2147483647).
    ''' AverageUniquePushed(s) and AverageUniquePushed(s, 2147483647) therefore hand identical
    ''' arguments to the key constructor and can share one cached result.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(skill As Struct_Skill) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=0, upper:=Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Uses the same full default range as the skill overload above. Struct_Language and
    ''' Struct_Skill are distinct parameter types, so the compiler chooses between these two
    ''' one-argument forms by argument type alone.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(language As Struct_Language) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=0, upper:=Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the upper bound is chosen here. Every filter keeps its default and lower is 0, so
    ''' AverageUniquePushed(10) builds the key (Nothing, Nothing, Undefined, Nothing, Nothing, 0,
    ''' 10) and passes 0 and 10 to each histogram. By contrast, AverageUniquePushed(5, 10) resolves
    ''' to the (lower, upper) overload further down, which differs from this one only by parameter
    ''' count.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' From here on, the overloads take a timeStamp, zero to three further filters and an upper
    ''' bound. Each passes the filters named in its signature and defaults the rest, so the
    ''' parameter list alone tells which key slots are set.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Takes an agent plus a time stamp. conversationType stays Undefined and skill and language
    ''' stay Nothing, so the resulting key differs from the one the agent-and-upper overload builds
    ''' only in its timeStamp slot.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' The parameter is spelled conversationType while its type is ConversationType. VB names are
    ''' case-insensitive, so inside this body the name refers to the parameter, and whatever value
    ''' the caller passed, Undefined included, goes into the key unchanged.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, conversationType As conversationType, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Takes a skill with a time stamp. Because the key keeps the skill value, calls for two
    ''' different skills in the same time stamp get separate cache entries.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' The language counterpart of the skill overload above. Agent and skill are sent as Nothing
    ''' and the conversation type as Undefined.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Two-filter combinations with a time stamp begin here: agent with conversation type, skill or
    ''' language, then conversation type with skill or language, then skill with language. A call
    ''' (ts, a, ct, 50) builds the key (ts, a, ct, Nothing, Nothing, 0, 50).
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As conversationType, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' The seven-parameter overload has no optional parameters, so every forwarding call must name
    ''' all seven arguments. Dropping the explicit Undefined or Nothing from any of them would stop
    ''' it compiling.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType.Undefined, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Takes three filters plus a time stamp. The conversation type is the only filter left at its
    ''' default here.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType.Undefined, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Takes agent and language with a time stamp. Skill is sent as Nothing, so this key and the
    ''' one from the agent, skill and language overload above differ in that slot and are cached
    ''' apart.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType.Undefined, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Takes agent, conversation type and skill with a time stamp. Only language stays Nothing.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Takes agent, conversation type and language with a time stamp. Only skill stays Nothing.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' From here the time-stamped combinations leave the agent as Nothing while still setting the
    ''' conversation type.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Takes conversation type and language with a time stamp. Agent and skill both go into the key
    ''' as Nothing.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Takes skill and language with a time stamp and is the last time-stamped upper-only overload.
    ''' Agent is Nothing and the conversation type is Undefined.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' From here timeStamp is passed as Nothing. A call with agent a, conversation type ct and
    ''' upper 30 builds the key (Nothing, a, ct, Nothing, Nothing, 0, 30).
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, conversationType As conversationType, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Takes agent and skill with no time stamp. The conversation type is filled in as Undefined,
    ''' just as in the time-stamped agent-and-skill overload.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType.Undefined, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType.Undefined, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Takes agent, skill and language without a time stamp. Only the conversation type keeps its
    ''' default.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType.Undefined, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Takes all four filters but no time stamp. Lower is still fixed at 0; choosing a lower bound
    ''' needs the matching overload in the lower-and-upper group.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' These conversation-type-first combinations send both timeStamp and agent to the key as
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=conversationType, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Takes skill and language with no other filter. It sits just before the single-filter
    ''' overloads that follow.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Single-filter overloads with an upper bound follow, one per filter type, and they differ
    ''' only in the first parameter's type. A bare Nothing as the first argument matches several of
    ''' them and can leave the call ambiguous. A typed variable or a named argument such as
    ''' agent:=Nothing picks one.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function
    ''' <summary>
    ''' Takes only a conversation type and an upper bound. Every other filter is sent with its
    ''' default.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(conversationType As ConversationType, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(skill As Struct_Skill, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(language As Struct_Language, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' The overloads from here take lower as well as upper and mirror the upper-only set one for
    ''' one. Both bounds go into the key, so (0, 10) and (1, 10) are cached separately even when
    ''' they select the same entries.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=conversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    ''' <summary>
    ''' The time-stamped group with both bounds keeps the parameter order of its upper-only
    ''' counterparts, with lower inserted just before upper.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, conversationType As conversationType, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType.Undefined, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType.Undefined, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' These are the two- and three-filter time-stamped combinations with explicit bounds. Both
    ''' bounds reach each histogram exactly as given.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As conversationType, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType.Undefined, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType.Undefined, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType.Undefined, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=timeStamp, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' These are the agent-first combinations without a time stamp, with explicit bounds. timeStamp
    ''' is sent as Nothing.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, conversationType As conversationType, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType.Undefined, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType.Undefined, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType.Undefined, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=conversationType, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function
    ''' <summary>
    ''' These are the conversation-type-first combinations with explicit bounds. Agent and timeStamp
    ''' are both sent as Nothing.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=conversationType, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Skill and language, then each single filter, with explicit bounds. The parameter types
    ''' differ only in the first position, so the point about a bare Nothing made for the upper-only
    ''' single-filter overloads applies here too.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(agent As Struct_Agent, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=agent, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function
    Public Overloads Function AverageUniquePushed(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniquePushed(timeStamp:=Nothing, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' This is the overload that every AverageUniquePushed overload above forwards to. If a value
    ''' is cached for this filter set, that value is returned. Otherwise the method averages
    ''' AverageUniquePushed of each matching entry's histogram, stores the result and returns it. The
    ''' method does not check lower against upper; both values go into the key and to the histogram
    ''' unchanged.
    ''' </summary>
    Public Overloads Function AverageUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        ' Every filter value and both bounds go into one key. That key is both the cache index and
        ' the request handed to getConversationResultData, so two calls share a cached value only
        ' when their seven arguments yield equal keys.
        Dim ConversationStatisticsKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' A Double starts at 0. TryGetValue sets it on a hit, and on a miss it is assigned in one
        ' of the two branches below before it is stored.
        Dim result As Double
        ' The cache is checked first, so once a key has a value, later calls return it without
        ' fetching entries again, even if the matching entries have changed since. Nothing in this
        ' method removes or refreshes a stored value.
        If Not AverageUniquePushedResults.TryGetValue(ConversationStatisticsKey, result) Then
            ' Entries are fetched only on a cache miss. Each comes paired with its own key, but
            ' only the entry's histogram is read below.
            Dim ConversationResult As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(ConversationStatisticsKey)
            ' Enumerable.Average throws InvalidOperationException on an empty sequence. This count
            ' test stops a filter set with no matching entries from raising and gives 0 instead.
            If ConversationResult.Count > 0 Then
                ' Each entry contributes its histogram's AverageUniquePushed, using the
                ' same lower and upper that went into the key. The mean is unweighted, so entries
                ' that yield 2, 4 and 9 give (2 + 4 + 9) / 3 = 5, whatever the size of each entry.
                result = ConversationResult.Average(Function(x As KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))
                                                        ' Here lower and upper are this method's own
                                                        ' parameters, captured by the lambda, not values
                                                        ' read back from each entry's key.
                                                        Return x.Value.ConversationHistogram.AverageUniquePushed(lower, upper)
                                                    End Function)
            Else
                ' A 0 from an empty match is cached like any other value. A caller therefore can't
                ' tell "no matching entries" from an average that really is 0, and this 0 stays
                ' for the key on later calls.
                result = 0
            End If
            ' If another thread stored a value for the same key between the miss above and this
            ' line, the update function replaces it with this call's result. The dictionary then
            ' holds the last value written for that key, not the first.
            AverageUniquePushedResults.AddOrUpdate(ConversationStatisticsKey, result, Function(_timeStamp As RealtimeAgentConversationStatisticsKey, originalValue As Double)
                                                                                          Return result
                                                                                      End Function)
        End If
        ' Returns the cached value on a hit and the freshly computed one on a miss. When two calls
        ' race, each returns its own computed value, even if the other call's value is the one
        ' left in the dictionary.
        Return result
    End Function

#Region "UniquePicked"
#Region "without lower and upper"
    ''' <summary>
    ''' The UniquePicked overloads follow the same defaulting pattern but return Integer and forward
    ''' to the seven-parameter UniquePicked. This parameterless form sends a request with every
    ''' filter at its default and the full range 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function UniquePicked() As Integer
        Return UniquePicked(timeStamp:=Nothing, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=0, upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' None of the UniquePicked overloads here takes a bound. Each fixes lower at 0 and upper at
    ''' Integer.MaxValue, so a narrower range needs a direct call to the seven-parameter overload.
    ''' </summary>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp) As Integer
        Return UniquePicked(timeStamp:=timeStamp, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=0, upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes time stamp and agent. The conversation type is filled in as Undefined, and skill and
    ''' language are sent as Nothing.
    ''' </summary>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return UniquePicked(timeStamp:=timeStamp, agent:=agent, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=0, upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Here conversationType is the parameter, because VB resolves the lower-case name to it
    ''' regardless of case. The caller's value, Undefined included, is passed on as given.
    ''' </summary>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return UniquePicked(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=0, upper:=Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Takes a time stamp with a skill. Agent and language are sent as Nothing, in the same slots
    ''' the AverageUniquePushed overloads use.
    ''' </summary>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return UniquePicked(timeStamp:=timeStamp, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=0, upper:=Integer.MaxValue)
    End Function
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return UniquePicked(timeStamp:=timeStamp, agent:=Nothing, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=0, upper:=Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Two-filter time-stamped combinations follow, matching those of AverageUniquePushed, each
    ''' with the full default range.
    ''' </summary>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return UniquePicked(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=0, upper:=Integer.MaxValue)
    End Function
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return UniquePicked(timeStamp:=timeStamp, agent:=agent, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=0, upper:=Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Takes time stamp, agent, skill and language. Only the conversation type stays at Undefined.
    ''' </summary>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return UniquePicked(timeStamp:=timeStamp, agent:=agent, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=0, upper:=Integer.MaxValue)
    End Function
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return UniquePicked(timeStamp:=timeStamp, agent:=agent, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=0, upper:=Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Takes time stamp, agent, conversation type and skill. Language is sent as Nothing and the
    ''' range stays at its full default.
    ''' </summary>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return UniquePicked(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=0, upper:=Integer.MaxValue)
    End Function
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return UniquePicked(timeStamp:=timeStamp, agent:=agent, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=0, upper:=Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Takes time stamp, conversation type and skill, with no agent. The agent is sent as Nothing
    ''' and the bounds stay at 0 and Integer.MaxValue.
    ''' </summary>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return UniquePicked(timeStamp:=timeStamp, agent:=Nothing, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=0, upper:=Integer.MaxValue)
    End Function

#End Region

#End Region


End Class
