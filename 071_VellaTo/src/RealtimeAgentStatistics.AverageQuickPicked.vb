' Supplies convenience overloads of AverageQuickPicked, each returning a Double by forwarding to
' the seven-argument overload that takes a time stamp, agent, conversation type, skill, language,
' and lower and upper Integer bounds. Any argument a caller leaves out is filled with a fixed
' default: CType(Nothing, ...) for TimeStamp, Struct_Agent, Struct_Skill and Struct_Language,
' ConversationType.Undefined for the conversation type, 0 for lower and Integer.MaxValue for
' upper. The overloads hold no state and compute nothing themselves, so the result, and how
' default or out-of-range inputs are treated, comes from the seven-argument overload. Every call
' goes through MyClass, so if that overload is overridden in a derived class these forwarders
' still run this class's version.
Partial Public Class RealtimeAgentStatistics

#Region "QuickPicked"
	#Region "AverageQuickPicked"
	''' <summary>
	''' Takes only a time stamp and a language. The agent and skill slots get a typed Nothing, the
	''' conversation type gets ConversationType.Undefined, and the bounds get 0 and
	''' Integer.MaxValue, so AverageQuickPicked(ts, lang) runs the seven-argument call with (ts,
	''' Nothing, Undefined, Nothing, lang, 0, 2147483647).
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Double
		' Each Nothing is wrapped in CType so it has a definite static type, letting overload
		' resolution settle on the seven-parameter form rather than weighing an untyped Nothing
		' against the many shorter overloads. The order timeStamp, agent, conversationType, skill,
		' language, lower, upper is the same in every forwarding call in this file; swapping the
		' two trailing Integers would still compile, so keep that order when editing.
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Passes the caller's conversation type through unchanged. Every overload that omits it
	''' substitutes ConversationType.Undefined, so a caller who passes Undefined explicitly produces
	''' exactly the same call as one who leaves the type out.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Agent and skill are kept, the conversation type falls back to Undefined and the language to
	''' a typed Nothing. This overload, the agent-plus-conversation-type one above and the
	''' agent-plus-language one below all take three arguments, so the static type of the third
	''' argument alone decides which is called.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Supplies only the conversation type and the two bounds; time stamp, agent, skill and
	''' language all come from the caller.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Same pattern as the agent-and-skill overload, with the language kept and the skill replaced
	''' by CType(Nothing, GeneralDefinitions.Struct_Skill).
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Keeps time stamp, agent, conversation type and skill; the only defaults are a typed Nothing
	''' for language and the 0 to Integer.MaxValue bounds.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, conversationType, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Mirrors the previous overload with the language kept and the skill defaulted; the two differ
	''' only in the static type of the fourth argument.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Drops the agent. The agent slot receives CType(Nothing, GeneralDefinitions.Struct_Agent),
	''' the default value of that type, so a caller passing Nothing as the agent to an agent-taking
	''' overload reaches the target with the same value.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Keeps conversation type, skill and language with the time stamp; only the agent and the
	''' bounds are defaulted.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Like the previous overload minus the skill, which the target receives as CType(Nothing,
	''' GeneralDefinitions.Struct_Skill).
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Time stamp, skill and language are kept while both the agent and the conversation type fall
	''' back to their defaults.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' From here on the time stamp is also defaulted, to CType(Nothing, TimeStamp); the agent and
	''' conversation type go through, while skill, language and the bounds take their fixed
	''' defaults.
	''' </summary>
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Agent and skill without a time stamp: AverageQuickPicked(a, s) forwards (Nothing, a,
	''' Undefined, s, Nothing, 0, 2147483647).
	''' </summary>
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, Integer.MaxValue)
	End Function
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Three of the five non-bound arguments come from the caller; only the time stamp and the
	''' conversation type are defaulted.
	''' </summary>
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Adds the skill to the agent-and-conversation-type form; the time stamp, language and bounds
	''' are defaulted.
	''' </summary>
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, conversationType, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, Integer.MaxValue)
	End Function
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Keeps every argument except the time stamp and the bounds. An explicit CType(Nothing,
	''' TimeStamp) passed to the matching time-stamp overload would reach the target with identical
	''' arguments.
	''' </summary>
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Neither time stamp nor agent is given. Conversation type and skill pass through, with
	''' language as a typed Nothing and the bounds 0 and Integer.MaxValue.
	''' </summary>
	Public Function AverageQuickPicked(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Conversation type and language only; agent, skill and time stamp all become typed Nothing.
	''' </summary>
	Public Function AverageQuickPicked(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, Integer.MaxValue)
	End Function
	Public Function AverageQuickPicked(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	Public Function AverageQuickPicked(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Single-argument overloads start here; each forwards one caller value and defaults the other
	''' six. For example, AverageQuickPicked(agent) becomes (Nothing, agent, Undefined, Nothing,
	''' Nothing, 0, 2147483647) in the seven-argument call.
	''' </summary>
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' A ConversationType argument binds here. Passing ConversationType.Undefined makes this call
	''' identical to AverageQuickPicked(Integer.MaxValue), since every forwarded value then equals
	''' its default.
	''' </summary>
	Public Function AverageQuickPicked(ByVal conversationType As ConversationType) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' A Struct_Skill argument binds here and a Struct_Language argument binds to the next
	''' overload; both keep the conversation type at Undefined.
	''' </summary>
	Public Function AverageQuickPicked(ByVal skill As GeneralDefinitions.Struct_Skill) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Language is the only value forwarded, so passing CType(Nothing,
	''' GeneralDefinitions.Struct_Language) reaches the target with the same arguments as
	''' AverageQuickPicked(Integer.MaxValue).
	''' </summary>
	Public Function AverageQuickPicked(ByVal language As GeneralDefinitions.Struct_Language) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' A lone Integer is taken as upper, with lower fixed at 0: AverageQuickPicked(50) forwards
	''' (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 50). An Integer argument binds here
	''' rather than to the ConversationType overload because it matches the parameter type exactly.
	''' </summary>
	Public Function AverageQuickPicked(ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	''' <summary>
	''' Upper-bound overloads follow the same default scheme as the unbounded ones, but replace
	''' Integer.MaxValue with the caller's upper while lower stays 0. For example, (ts, 10) forwards
	''' (ts, Nothing, Undefined, Nothing, Nothing, 0, 10).
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	''' <summary>
	''' In every overload that has it, upper is the last parameter, so the Integer after the other
	''' arguments is always read as upper and never as lower.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	''' <summary>
	''' Time stamp and skill with an upper bound: AverageQuickPicked(ts, s, 100) forwards (ts,
	''' Nothing, Undefined, s, Nothing, 0, 100).
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, upper)
	End Function
	''' <summary>
	''' Time stamp, agent and conversation type with upper; skill and language default to typed
	''' Nothing and lower to 0.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	''' <summary>
	''' Four caller arguments plus upper; only the conversation type is defaulted, to Undefined,
	''' with lower at 0.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, conversationType, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, upper)
	End Function
	''' <summary>
	''' Keeps time stamp, conversation type and skill plus upper; agent and language default to
	''' typed Nothing.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, skill, language, 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, skill, language, 0, upper)
	End Function
	''' <summary>
	''' Upper-bound variants without a time stamp begin here; the TimeStamp slot takes
	''' CType(Nothing, TimeStamp), just as in the unbounded set.
	''' </summary>
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, conversationType, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, upper)
	End Function
	''' <summary>
	''' All four arguments other than the time stamp come from the caller along with upper; only the
	''' time stamp and lower are defaulted.
	''' </summary>
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, conversationType, skill, language, 0, upper)
	End Function
	''' <summary>
	''' Passing Integer.MaxValue as upper makes this exactly the same call as the two-argument
	''' conversation-type-and-skill overload, since lower is already 0.
	''' </summary>
	Public Function AverageQuickPicked(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, skill, language, 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, skill, language, 0, upper)
	End Function
	''' <summary>
	''' Single-argument forms with an upper bound: AverageQuickPicked(agent, 5) forwards (Nothing,
	''' agent, Undefined, Nothing, Nothing, 0, 5).
	''' </summary>
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	''' <summary>
	''' A (ConversationType, Integer) call binds here, while two Integers bind to the
	''' lower-and-upper overload below, so an Integer first argument is read as lower.
	''' </summary>
	Public Function AverageQuickPicked(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	''' <summary>
	''' AverageQuickPicked(s, 0) forwards lower 0 and upper 0, so both bounds are equal; what such a
	''' range yields is decided by the target.
	''' </summary>
	Public Function AverageQuickPicked(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, GeneralDefinitions.Struct_Language), 0, upper)
	End Function
	Public Function AverageQuickPicked(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), language, 0, upper)
	End Function
	''' <summary>
	''' Both bounds come from the caller and every other argument is defaulted:
	''' AverageQuickPicked(10, 20) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 10, 20).
	''' No ordering check happens at this level, so a pair such as (20, 10) reaches the target
	''' unchanged.
	''' </summary>
	Public Function AverageQuickPicked(ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	''' <summary>
	''' From here on both Integers pass through in the order given, with lower always second-to-last
	''' and upper last.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	''' <summary>
	''' With lower 0 this reproduces the time-stamp-and-conversation-type upper-only overload
	''' exactly, since both then forward (ts, Nothing, ct, Nothing, Nothing, 0, upper).
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, skill, CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	''' <summary>
	''' AverageQuickPicked(ts, lang, 5, 15) forwards (ts, Nothing, Undefined, Nothing, lang, 5, 15);
	''' with 0 and Integer.MaxValue it matches the two-argument time-stamp-and-language overload.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), language, lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	''' <summary>
	''' Keeps time stamp, agent, skill and language with both bounds; only the conversation type is
	''' defaulted.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), language, lower, upper)
	End Function
	''' <summary>
	''' Time stamp, agent, conversation type and skill with both bounds; the language alone becomes
	''' a typed Nothing.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, conversationType, skill, CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, agent, conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), language, lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, skill, CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, skill, language, lower, upper)
	End Function
	''' <summary>
	''' Time stamp, conversation type and language with both bounds; the agent and skill slots
	''' receive typed Nothing.
	''' </summary>
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), language, lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(timeStamp, CType(Nothing, GeneralDefinitions.Struct_Agent), ConversationType.Undefined, skill, language, lower, upper)
	End Function
	''' <summary>
	''' Bounded forms without a time stamp: the TimeStamp slot takes CType(Nothing, TimeStamp), and
	''' every other caller value passes through in position.
	''' </summary>
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	''' <summary>
	''' Agent and language with both bounds; the time stamp defaults to a typed Nothing and the
	''' conversation type to Undefined.
	''' </summary>
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, CType(Nothing, GeneralDefinitions.Struct_Skill), language, lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, conversationType, skill, CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, conversationType, CType(Nothing, GeneralDefinitions.Struct_Skill), language, lower, upper)
	End Function
	''' <summary>
	''' Forwards six of the seven target arguments as given and defaults only the time stamp, making
	''' it the closest of these overloads to the seven-argument form.
	''' </summary>
	Public Function AverageQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), agent, conversationType, skill, language, lower, upper)
	End Function
	''' <summary>
	''' Conversation type and skill with explicit bounds; agent, time stamp and language are
	''' defaulted. Calling it with (Undefined, skill, 0, Integer.MaxValue) forwards (Nothing,
	''' Nothing, Undefined, skill, Nothing, 0, 2147483647), the same call the skill-only overload
	''' makes.
	''' </summary>
	Public Function AverageQuickPicked(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
		Return MyClass.AverageQuickPicked(CType(Nothing, TimeStamp), CType(Nothing, GeneralDefinitions.Struct_Agent), conversationType, skill, CType(Nothing, GeneralDefinitions.Struct_Language), lower, upper)
	End Function
	#End Region
#End Region
End Class
