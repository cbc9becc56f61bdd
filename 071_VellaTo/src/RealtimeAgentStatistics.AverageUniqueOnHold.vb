' Lets callers compute AverageUniqueOnHold by naming only the filters they need (time stamp,
' agent, conversation type, skill, language), optionally with an upper bound or with both a lower
' and an upper bound. Every overload makes exactly one call to the seven-parameter
' AverageUniqueOnHold. That call always takes its arguments in the order time stamp, agent,
' conversation type, skill, language, lower, upper. An omitted object is passed as Nothing, an
' omitted conversation type as ConversationType.Undefined, an omitted lower bound as 0 and an
' omitted upper bound as Integer.MaxValue. No state is read or kept here, so the overloads can be
' called in any order.
Imports Utilities.DataTypes.DataTypes

Partial Public Class RealtimeAgentStatistics

#Region "AverageUniqueOnHold"

  ''' <summary>
  ''' The overloads from here through the single-filter forms take no bounds, and each supplies
  ''' lower 0 and upper Integer.MaxValue (2147483647). For example, a call (ts, ct) arrives as (ts,
  ''' Nothing, ct, Nothing, Nothing, 0, 2147483647).
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The skill goes to the fourth slot. The conversation type slot gets ConversationType.Undefined,
  ''' the value every overload here passes when the caller names no conversation type.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The language always goes in the fifth slot, with Nothing in the skill slot before it. Keeping
  ''' these positions fixed lets every overload share one target signature.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The agent is the second forwarded argument in every overload. Here it is paired with the
  ''' caller's conversation type, and skill and language are Nothing.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Double
    Return AverageUniqueOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Overloads are told apart only by their sequence of parameter types. A new overload must not
  ''' repeat an existing sequence such as this (TimeStamp, Struct_Agent, Struct_Skill), or the class
  ''' will not compile.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Forwards the time stamp, agent, skill and language. Only the conversation type falls back to
  ''' Undefined, and the bounds fall back to 0 and Integer.MaxValue.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent, conversation type and skill are all forwarded, so language is the only object slot left
  ''' as Nothing.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageUniqueOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The agent slot is Nothing here. If Struct_Agent is a structure, Visual Basic turns Nothing
  ''' into that type's default value; if it is a class, Nothing becomes a null reference.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Forwards conversation type, skill and language together, with the agent as Nothing and the
  ''' default range 0 to Integer.MaxValue.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Skill and language are given without a conversation type, so Undefined fills the third slot.
  ''' For example, (ts, s, l) becomes (ts, Nothing, Undefined, s, l, 0, 2147483647).
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The overloads from here on that take no TimeStamp pass Nothing as the first argument. For
  ''' example, (a, ct) becomes (Nothing, a, ct, Nothing, Nothing, 0, 2147483647).
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Double
    Return AverageUniqueOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Every filter except the time stamp and the conversation type is forwarded. Those two become
  ''' Nothing and Undefined.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageUniqueOnHold(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The widest form without a time stamp or bounds: every object filter is forwarded, and only the
  ''' time stamp is Nothing.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' With neither a time stamp nor an agent, the first two forwarded arguments are both Nothing.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Overloads Function AverageUniqueOnHold(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Overloads Function AverageUniqueOnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  Public Overloads Function AverageUniqueOnHold(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Forwards a lone agent. All other filters are Nothing or Undefined, and the range is the
  ''' default 0 to Integer.MaxValue.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent) As Double
    Return AverageUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Visual Basic picks this overload only for a ConversationType argument. A plain Integer such as
  ''' 30 matches the (upper As Integer) overload exactly, so it is taken as an upper bound instead.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(conversationType As ConversationType) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' Forwards only the skill. The time stamp, agent and language are Nothing, and the bounds cover
  ''' 0 to Integer.MaxValue.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(skill As GeneralDefinitions.Struct_Skill) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Forwards only the language, in the fifth slot, with every other filter left at its default.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(language As GeneralDefinitions.Struct_Language) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The second group takes only an upper bound, and lower is always forwarded as 0. For example,
  ''' AverageUniqueOnHold(30) arrives as (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 30).
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' For example, (ts, 60) forwards lower 0 and upper 60, with every other filter Nothing or
  ''' Undefined.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' The agent with an upper bound: (ts, a, 45) becomes (ts, a, Undefined, Nothing, Nothing, 0,
  ''' 45).
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' (ts, ct, 60) reaches this overload. By contrast, (ts, 5, 60) with two Integers goes to the
  ''' (timeStamp, lower, upper) overload, where 5 becomes the lower bound.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' The skill is forwarded with the caller's upper bound. The lower bound stays 0, matching the
  ''' no-bound forms above.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Forwards the time stamp, agent and conversation type with an upper bound. Skill and language
  ''' are Nothing.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Forwards the time stamp, agent, skill and language with an upper bound. Only the conversation
  ''' type falls back to Undefined.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Skill is the only object filter added beyond time stamp, agent and conversation type, so
  ''' language stays Nothing.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Forwards the time stamp, conversation type and skill with an upper bound. The agent slot is
  ''' Nothing.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Language goes to the fifth slot even though it is the third parameter here, because the
  ''' target's order is fixed.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' The upper-bound forms without a time stamp start here, and each passes Nothing first. For
  ''' example, (a, ct, 20) becomes (Nothing, a, ct, Nothing, Nothing, 0, 20).
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' The agent and language with an upper bound. Skill and conversation type take Nothing and
  ''' Undefined.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Forwards the agent, conversation type and skill. Language and time stamp are Nothing, and
  ''' lower is 0.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, agent, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, agent, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' The widest upper-only form without a time stamp: every object filter is forwarded.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, agent, conversationType, skill, language, 0, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' The conversation type and language with an upper bound. Agent and skill are Nothing.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Forwards the skill and language with an upper bound. Conversation type is Undefined, and time
  ''' stamp and agent are Nothing.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' A Struct_Agent followed by an Integer selects this overload, giving (Nothing, a, Undefined,
  ''' Nothing, Nothing, 0, upper).
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' (ct, 60) sends upper 60 with lower 0. Two Integers such as (10, 60) resolve to the (lower,
  ''' upper) overload instead.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(conversationType As ConversationType, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' The skill with an upper bound only. Every other filter keeps its default.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' The language with an upper bound only, forwarded in the fifth slot.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' The third group passes both bounds through unchanged, so (10, 60) arrives as (Nothing,
  ''' Nothing, Undefined, Nothing, Nothing, 10, 60). Lower and upper are not compared before
  ''' forwarding, so the target receives them in the caller's order.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' For example, (ts, 5, 20) forwards lower 5 and upper 20, with agent, skill and language Nothing
  ''' and conversation type Undefined.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' The agent with both bounds: (ts, a, 5, 20) becomes (ts, a, Undefined, Nothing, Nothing, 5,
  ''' 20).
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' A ConversationType in the second position distinguishes this overload from (ts, agent, lower,
  ''' upper) and from three-Integer calls.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Forwards the skill with both bounds. All remaining object slots are Nothing.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Forwards the time stamp, agent and conversation type with both bounds. Skill and language are
  ''' Nothing.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Forwards the time stamp, agent, skill and language with both bounds. Only the conversation
  ''' type falls back to Undefined.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Language is the only filter left as Nothing. The caller's bounds are passed unchanged.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, agent, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' The agent slot is Nothing. The conversation type, skill and both bounds come from the caller.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' The conversation type and language with both bounds. Language still lands in the fifth slot.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Forwards the skill and language with both bounds. Conversation type is Undefined, and time
  ''' stamp and agent are Nothing.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' The two-bound forms without a time stamp start here, and each passes Nothing as the first
  ''' argument.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' For example, (a, s, 0, 15) becomes (Nothing, a, Undefined, s, Nothing, 0, 15).
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' The agent and language with both bounds. Skill is Nothing and conversation type is Undefined.
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' The last form takes the agent, skill and language with both bounds. For example, (a, s, l, 5,
  ''' 20) becomes (Nothing, a, Undefined, s, l, 5, 20).
  ''' </summary>
  Public Overloads Function AverageUniqueOnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    Return AverageUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function

#End Region

End Class
