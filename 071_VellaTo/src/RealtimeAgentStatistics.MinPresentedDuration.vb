' Exposes MinPresentedDuration as a family of convenience overloads. Each overload fills in the
' arguments its caller left out and returns, unchanged, the result of the seven-argument call
' MinPresentedDuration(timeStamp, agent, conversationType, skill, language, lower, upper). An
' omitted timeStamp, agent, skill or language is passed as Nothing, an omitted conversation type
' as ConversationType.Undefined, an omitted lower as 0 and an omitted upper as Integer.MaxValue.
' The overloads come in three groups: no bounds, upper only, and lower with upper. Within each
' group the ones taking a timeStamp come first. None of them keeps state or inspects its
' arguments, so every result comes from the seven-argument call alone.
Partial Public Class RealtimeAgentStatistics

#Region "MinPresentedDuration"

	''' <summary>
	''' The first group takes no bounds, so lower is fixed at 0 and upper at Integer.MaxValue, the
	''' largest value an Integer can hold. Here conversationType is the only filter given besides
	''' timeStamp. Agent, skill and language all travel as Nothing.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Overloads with the same parameter count but a skill instead of a language are told apart
	''' only by the Struct_Skill or Struct_Language type. The argument still lands in its own slot:
	''' skill fourth, language fifth.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' The agent goes into the second slot and the conversation type keeps the value given. For
	''' example, timeStamp t, agent a and type c forward (t, a, c, Nothing, Nothing, 0,
	''' Integer.MaxValue).
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' When a skill is given but no conversation type, the third slot gets
	''' ConversationType.Undefined rather than Nothing. Every forwarded call therefore names an
	''' explicit ConversationType member.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' All three Struct_ filters are forwarded as given. Only the conversation type and the two
	''' bounds are filled in here.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' The agent, conversation type and skill pass through, and language is the one filter left as
	''' Nothing.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' From here through the skill-and-language overload, agent is passed as Nothing. Only
	''' timeStamp and the filters named in each signature reach the seven-argument call.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' From here the overloads take no timeStamp and put Nothing in the first slot. Otherwise each
	''' one matches the timeStamp overload that has the same remaining parameters.
	''' </summary>
	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' This is the widest bound-free overload without a timeStamp. All four filters pass through,
	''' and only timeStamp, lower and upper are supplied.
	''' </summary>
	Public Function MinPresentedDuration(
										   agent As GeneralDefinitions.Struct_Agent,
										   conversationType As ConversationType,
										   skill As GeneralDefinitions.Struct_Skill,
										   language As GeneralDefinitions.Struct_Language
									   ) As TimeSpan
		Return MinPresentedDuration(
									   Nothing,
									   agent,
									   conversationType,
									   skill,
									   language,
									   0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Neither timeStamp nor agent is taken from here on, so the first two slots both carry
	''' Nothing.
	''' </summary>
	Public Function MinPresentedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Only the agent is forwarded. The conversation type becomes Undefined and skill and language
	''' become Nothing.
	''' </summary>
	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Only the conversation type is forwarded. This overload and the Integer overload below take
	''' one argument each, and overload resolution picks whichever parameter type matches the
	''' argument exactly.
	''' </summary>
	Public Function MinPresentedDuration(conversationType As ConversationType) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinPresentedDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' The second group takes only an upper bound. A single Integer is always taken as upper, never
	''' as lower, and lower stays 0. For example, MinPresentedDuration(10) forwards (Nothing,
	''' Nothing, ConversationType.Undefined, Nothing, Nothing, 0, 10).
	''' </summary>
	Public Function MinPresentedDuration(upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' In this group upper is always the last parameter, after every filter, so call sites read
	''' left to right in slot order.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' The agent with a caller bound: (t, a, 30) forwards (t, a, ConversationType.Undefined,
	''' Nothing, Nothing, 0, 30).
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' This has the same parameter count as the (timeStamp, lower, upper) overload in the last
	''' group. A ConversationType second argument selects this one, while an Integer second argument
	''' selects the two-bound form, where it becomes lower.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' The (timeStamp, agent, lower, upper) overload also takes four arguments. An Integer third
	''' argument goes there as lower, and a ConversationType one comes here.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' The skill and language are both forwarded with the agent. The conversation type is Undefined
	''' and lower is 0.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' The conversation type and skill are forwarded with the agent and bound. The language slot
	''' gets Nothing.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Without an agent, the second slot is Nothing. The conversation type, skill and upper pass
	''' straight through.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' The language goes in the fifth slot even though it is the third parameter here, because
	''' skill, the fourth slot, is skipped as Nothing.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' The skill and language are forwarded with timeStamp and the bound. The agent is Nothing and
	''' the conversation type is Undefined.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' From here the upper-bound overloads take no timeStamp and pass Nothing first. For example,
	''' (a, c, 45) forwards (Nothing, a, c, Nothing, Nothing, 0, 45).
	''' </summary>
	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' The agent, skill and language pass through with upper. Only timeStamp, the conversation type
	''' and lower are filled in.
	''' </summary>
	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' This is the widest upper-only overload without a timeStamp. Every filter and the bound are
	''' forwarded, and only timeStamp and lower are supplied.
	''' </summary>
	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' From here neither timeStamp nor agent is taken, so both leading slots are Nothing.
	''' </summary>
	Public Function MinPresentedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function MinPresentedDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
	End Function

	Public Function MinPresentedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
	End Function

	Public Function MinPresentedDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' Agent and upper only. The other three filters default, and lower stays 0.
	''' </summary>
	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' This has the same shape as (lower, upper) below. MinPresentedDuration(c, 20) with a
	''' ConversationType c forwards c as the conversation type and 20 as upper.
	''' MinPresentedDuration(5, 20) instead sends 5 as lower and 20 as upper.
	''' </summary>
	Public Function MinPresentedDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function MinPresentedDuration(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' A language and upper only. The conversation type is Undefined and the other filters are
	''' Nothing.
	''' </summary>
	Public Function MinPresentedDuration(language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' The third group takes both bounds. With two Integers the first is lower and the second
	''' upper, and both reach the last two slots unchanged. For example, (5, 60) forwards (Nothing,
	''' Nothing, ConversationType.Undefined, Nothing, Nothing, 5, 60). No overload here reorders or
	''' compares them, so a lower above upper is passed on exactly as given.
	''' </summary>
	Public Function MinPresentedDuration(lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' With a timeStamp and both bounds, every filter defaults and only timeStamp and the two
	''' Integers are forwarded.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The agent with both bounds: (t, a, 2, 9) forwards (t, a, ConversationType.Undefined,
	''' Nothing, Nothing, 2, 9).
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The conversation type and both bounds pass through. Skill, language and agent all stay
	''' Nothing.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' A skill with both bounds. Resolution against the language overload below depends only on
	''' whether a Struct_Skill or a Struct_Language is passed.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' The agent and conversation type are forwarded with lower and upper, and the skill and
	''' language slots are Nothing.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The agent, skill and language are forwarded with both bounds. Only the conversation type is
	''' defaulted, to Undefined.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' The agent, conversation type and skill pass through, and language is Nothing.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' From here the timeStamp overloads take no agent, so the second slot is Nothing.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' This is the widest two-bound overload shown. Only the agent is filled in, as Nothing.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
	End Function

	Public Function MinPresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' The skill and language are forwarded with timeStamp and both bounds. The conversation type
	''' is Undefined.
	''' </summary>
	Public Function MinPresentedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' The two-bound overloads without a timeStamp start here and pass Nothing first. For example,
	''' (a, c, 1, 8) forwards (Nothing, a, c, Nothing, Nothing, 1, 8).
	''' </summary>
	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' The agent and skill with both bounds. The conversation type is Undefined and language is
	''' Nothing.
	''' </summary>
	Public Function MinPresentedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return MinPresentedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

#End Region

End Class
