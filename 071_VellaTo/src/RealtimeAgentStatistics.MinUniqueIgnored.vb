' Gives MinUniqueIgnored a set of convenience overloads that do no work of their own: each one
' returns whatever the seven-parameter MinUniqueIgnored(timeStamp, agent, conversationType, skill,
' language, lower, upper) returns. Every overload fills the slots its caller left out with fixed
' values: Nothing for timeStamp, agent, skill and language, ConversationType.Undefined for
' conversationType, 0 for lower and Integer.MaxValue for upper. The overloads fall into three
' runs, those without bound parameters, those ending in upper, and those ending in lower and
' upper. Each overload lists its parameters in the same relative order as the seven-parameter
' call, so arguments are forwarded position for position.
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics
#Region "MinUniqueIgnored"

    ''' <summary>
    ''' This is the only overload without bound parameters that takes both a timestamp and an agent.
    ''' Skill is passed as Nothing and the bounds default to 0 and Integer.MaxValue, so arguments
    ''' (t, a, c, l) are forwarded as (t, a, c, Nothing, l, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     language As Struct_Language) As Integer
        ' The fixed 0 and Integer.MaxValue are the values every overload in this first run passes
        ' for lower and upper, so callers here cannot narrow the bounds.
        Return MinUniqueIgnored(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and language are omitted, so both go out as Nothing: arguments (t, c, s) become (t,
    ''' Nothing, c, s, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only agent is left out here, so it alone is sent as Nothing, while timestamp, type, skill
    ''' and language all pass through in their own slots.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With skill omitted, language moves past a Nothing skill slot into fifth position, and agent
    ''' is also Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     language As Struct_Language) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Because there is no conversationType parameter, ConversationType.Undefined fills that slot,
    ''' just as in every overload in this file that lacks one, while skill and language keep their
    ''' positions.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     skill As Struct_Skill,
                                     language As Struct_Language) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads from here to the end of the first run take no timestamp, so Nothing is forwarded
    ''' in the first slot.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     conversationType As ConversationType) As Integer
        Return MinUniqueIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type is absent, so ConversationType.Undefined sits between the agent and the skill:
    ''' arguments (a, s) become (Nothing, a, Undefined, s, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     skill As Struct_Skill) As Integer
        Return MinUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and timestamp both go out as Nothing, so the language arrives in fifth position with
    ''' two Nothing slots and Undefined before it.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     language As Struct_Language) As Integer
        Return MinUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language are forwarded with ConversationType.Undefined filling the type
    ''' slot and no timestamp.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     skill As Struct_Skill,
                                     language As Struct_Language) As Integer
        Return MinUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language is the only filter left out besides the timestamp, so the fifth slot carries
    ''' Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill) As Integer
        Return MinUniqueIgnored(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill is skipped, so the fourth slot is Nothing while the language still lands in fifth
    ''' position.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     language As Struct_Language) As Integer
        Return MinUniqueIgnored(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' All four filters pass through and only the timestamp slot is Nothing, making this the widest
    ''' overload in the first run that still has no timestamp.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language) As Integer
        Return MinUniqueIgnored(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Both agent and timestamp are Nothing here, so the type and skill are the only values
    ''' forwarded besides the fixed bounds.
    ''' </summary>
    Public Function MinUniqueIgnored(conversationType As ConversationType,
                                     skill As Struct_Skill) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The fourth slot is Nothing because skill is absent, keeping the language in the fifth slot
    ''' it always occupies.
    ''' </summary>
    Public Function MinUniqueIgnored(conversationType As ConversationType,
                                     language As Struct_Language) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and timestamp are Nothing; the remaining three filters go through unchanged with
    ''' bounds 0 and Integer.MaxValue.
    ''' </summary>
    Public Function MinUniqueIgnored(conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With neither type nor agent, the call becomes (Nothing, Nothing, Undefined, s, l, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function MinUniqueIgnored(skill As Struct_Skill,
                                     language As Struct_Language) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter overloads start here; an agent alone leaves every other filter slot at its
    ''' Nothing or Undefined value.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent) As Integer
        Return MinUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A ConversationType argument binds here; the single-Integer overload below is a separate
    ''' signature, so a plain number goes there instead.
    ''' </summary>
    Public Function MinUniqueIgnored(conversationType As ConversationType) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A skill alone is forwarded in the fourth slot with the other filters set to Nothing or
    ''' Undefined.
    ''' </summary>
    Public Function MinUniqueIgnored(skill As Struct_Skill) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Last overload without bound parameters; a language alone lands in the fifth slot.
    ''' </summary>
    Public Function MinUniqueIgnored(language As Struct_Language) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Start of the run that lets the caller set upper while lower stays 0. A lone Integer argument
    ''' matches this signature exactly, so MinUniqueIgnored(10) forwards (Nothing, Nothing,
    ''' Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function MinUniqueIgnored(upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only the timestamp and upper are supplied: arguments (t, 10) become (t, Nothing, Undefined,
    ''' Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp, upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The agent goes to the second slot, after the timestamp, and upper is always the last
    ''' argument of this run.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A timestamp and a type with a caller-chosen upper; agent, skill and language are all
    ''' Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' With the type absent, Undefined sits between the Nothing agent and the skill in the
    ''' forwarded call.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     skill As Struct_Skill,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language is placed fifth, with skill and agent as Nothing ahead of it.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, agent and type pass through, and skill and language stay Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill is forwarded fourth, after the Undefined type slot, because this overload takes no
    ''' conversationType.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     skill As Struct_Skill,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter except the type is supplied, so only ConversationType.Undefined stands in.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill is left out here, so the fourth slot is Nothing while the language keeps fifth
    ''' position.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Language alone is omitted besides the lower bound, so the fifth slot is Nothing and lower
    ''' stays 0.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill is skipped, so arguments (t, a, c, l, 10) become (t, a, c, Nothing, l, 0, 10).
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent and language go out as Nothing, with upper forwarded last.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only agent is missing, so this matches the three-filter timestamp overload above but with
    ''' the caller's upper in place of Integer.MaxValue.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The fourth slot is Nothing because skill is absent.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' No type or agent is given, so the call is (t, Nothing, Undefined, s, l, 0, upper).
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads from here to the end of the upper-only run take no timestamp, so the first slot is
    ''' Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The type slot takes Undefined because there is no conversationType parameter.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     skill As Struct_Skill,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and timestamp are Nothing, and the language lands fifth.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language pass through with Undefined for the type.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Language is the only filter omitted, so the fifth slot is Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill is skipped, so the fourth slot is Nothing and the language stays fifth.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' All four filters and upper are forwarded, and only the timestamp and lower take their fixed
    ''' values.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with an upper; agent, language and timestamp are Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The fourth slot is Nothing, keeping the language fifth.
    ''' </summary>
    Public Function MinUniqueIgnored(conversationType As ConversationType,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent and timestamp are Nothing; three filters and the caller's upper pass through.
    ''' </summary>
    Public Function MinUniqueIgnored(conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' With neither type nor agent, arguments (s, l, 10) become (Nothing, Nothing, Undefined, s, l,
    ''' 0, 10).
    ''' </summary>
    Public Function MinUniqueIgnored(skill As Struct_Skill,
                                     language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This signature differs from the later (agent, lower, upper) overload by argument count, so
    ''' two arguments always mean agent and upper.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Unlike the single-argument overload for the type, the trailing Integer here is always taken
    ''' as upper.
    ''' </summary>
    Public Function MinUniqueIgnored(conversationType As ConversationType,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill goes fourth and lower is fixed at 0.
    ''' </summary>
    Public Function MinUniqueIgnored(skill As Struct_Skill,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Last overload of the upper-only run; the language lands fifth with lower 0.
    ''' </summary>
    Public Function MinUniqueIgnored(language As Struct_Language,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function


    ''' <summary>
    ''' Start of the run where both lower and upper are given. Two Integers bind here, first to
    ''' lower and then to upper, so MinUniqueIgnored(5, 20) forwards (Nothing, Nothing, Undefined,
    ''' Nothing, Nothing, 5, 20).
    ''' </summary>
    Public Function MinUniqueIgnored(lower As Integer, upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The timestamp is the only filter, so arguments (t, 5, 20) become (t, Nothing, Undefined,
    ''' Nothing, Nothing, 5, 20).
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Three-argument calls whose middle value is an agent bind to the (timeStamp, agent, upper)
    ''' overload instead, so both bounds here require four arguments.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are Nothing while both bounds pass through.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type is absent, so Undefined sits before the skill.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     skill As Struct_Skill,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language goes fifth behind a Nothing skill and Nothing agent.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language stay Nothing, and lower and upper close the forwarded call.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill is forwarded after the Undefined type slot.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     skill As Struct_Skill,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The fourth slot is Nothing because skill is not a parameter here.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Language alone is omitted, so the fifth slot is Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill is skipped: arguments (t, a, c, l, 5, 20) become (t, a, c, Nothing, l, 5, 20).
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and language go out as Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only agent is Nothing here; every other slot carries a caller value.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The fourth slot is Nothing, keeping the language fifth.
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' No type or agent is given, so the call is (t, Nothing, Undefined, s, l, lower, upper).
    ''' </summary>
    Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads from here to the end take no timestamp, so the first slot is Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Undefined fills the type slot because there is no conversationType parameter.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     skill As Struct_Skill,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and timestamp are Nothing, and the language lands fifth.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language pass through with Undefined for the type.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Language is omitted, so the fifth slot is Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill is skipped, so the fourth slot is Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All four filters and both bounds are forwarded; only the timestamp takes a fixed value.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, language and timestamp are Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The fourth slot is Nothing, keeping the language fifth.
    ''' </summary>
    Public Function MinUniqueIgnored(conversationType As ConversationType,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and timestamp are Nothing; three filters and both bounds pass through.
    ''' </summary>
    Public Function MinUniqueIgnored(conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Neither type nor agent is given, so Undefined and Nothing fill those slots.
    ''' </summary>
    Public Function MinUniqueIgnored(skill As Struct_Skill,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Three arguments whose first is an agent bind here only when the second is an Integer; an
    ''' agent followed by a skill goes to the (agent, skill, upper) overload.
    ''' </summary>
    Public Function MinUniqueIgnored(agent As Struct_Agent,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Last overload; the type is forwarded with both bounds, and every other slot is Nothing.
    ''' </summary>
    Public Function MinUniqueIgnored(conversationType As ConversationType,
                                     lower As Integer,
                                     upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

#End Region

End Class
