' Supplies the convenience overloads of RealtimeAgentStatistics.MinUniqueRejected. Each one
' forwards to the seven-argument form MinUniqueRejected(timeStamp, agent, conversationType, skill,
' language, lower, upper) and returns its Integer result unchanged. Arguments a caller leaves out
' are filled in by position: Nothing for the time stamp, agent, skill and language,
' ConversationType.Undefined for the conversation type, 0 for lower and Integer.MaxValue for
' upper. The overloads keep no state and do no work of their own, so each result depends only on
' the seven-argument call it makes. They fall into three runs: overloads with no bounds, overloads
' that take only upper, and overloads that take both lower and upper.
Imports VellaTo.GeneralDefinitions
Imports CoreDefinitions
Imports CoreInterfaces.Interfaces.Definitions
Imports CoreInterfaces.Interfaces.Conversation
Imports System.Runtime.CompilerServices
Imports CoreScheduler.Classes.ScheduleDefinitions
Imports CoreDefinitions.Conversation
Imports CoreDefinitions.Skill
Imports CoreDefinitions.Language
Imports CoreInterfaces.Classes.Definitions
Imports CoreInterfaces.Interfaces.Configuration
Imports System.Security.AccessControl
Imports System.Xml.Serialization
Imports ProtoBuf
Imports CoreInterfaces.Classes
Imports CoreInterfaces.Interfaces.Banner
Imports CoreInterfaces.Classes.Skill

Partial Public Class RealtimeAgentStatistics

	''' <summary>
	''' This is the shortest form and gives every slot its default. MinUniqueRejected() therefore
	''' makes exactly the same call as MinUniqueRejected(0, Integer.MaxValue), which also defaults
	''' every filter and passes those same two bounds.
	''' </summary>
	Public Function MinUniqueRejected() As Integer
		Return MinUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The overloads from here up to the first upper-only form take filters alone and pass lower 0
	''' and upper Integer.MaxValue. Omitted filters become Nothing, so passing Nothing for an
	''' accepted filter reaches the same call as the overload without it. For example,
	''' MinUniqueRejected(ts, CType(Nothing, Struct_Agent)) forwards what MinUniqueRejected(ts)
	''' forwards.
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer
		Return MinUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Passing ConversationType.Undefined here produces the same forwarded call as
	''' MinUniqueRejected(timeStamp), because Undefined is the value that every overload without a
	''' conversation type supplies.
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The (TimeStamp, Struct_Skill) and (TimeStamp, Struct_Language) forms differ only in the type
	''' of their second argument. The compiler chooses between them, and so chooses the slot the
	''' value lands in, from that argument's static type.
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Pairs of filters keep the seven-argument order: the agent always goes to the second slot and
	''' the conversation type to the third, whichever other filters are present.
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
		Return MinUniqueRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
		Return MinUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Skill and language go to the fourth and fifth slots while the conversation type falls back
	''' to Undefined. With ts, agent, skill and lang, the forwarded call is (ts, agent, Undefined,
	''' skill, lang, 0, Integer.MaxValue).
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
		Return MinUniqueRejected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Forms that start with the time stamp but take no agent pass Nothing in the second slot,
	''' ahead of the conversation type they do receive.
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Conversation type, skill and language are combined with a time stamp here, so the agent slot
	''' is the only filter forwarded as Nothing.
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' From here on the time stamp is omitted and the first slot gets Nothing. The forms that take
	''' an agent come first, followed by those led by conversation type, skill or language.
	''' </summary>
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
		Return MinUniqueRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
		Return MinUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
		Return MinUniqueRejected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' This is the widest unbounded set without a time stamp. Agent, conversation type, skill and
	''' language all pass through, and only the time stamp and the two bounds take defaults.
	''' </summary>
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
		Return MinUniqueRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' With three filters and neither a time stamp nor an agent, the first two slots of the
	''' forwarded call are Nothing.
	''' </summary>
	Public Function MinUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Each single-filter form sets one slot and defaults the other six. For example,
	''' MinUniqueRejected(skill) sends (Nothing, Nothing, Undefined, skill, Nothing, 0,
	''' Integer.MaxValue).
	''' </summary>
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent) As Integer
		Return MinUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal conversationType As ConversationType) As Integer
		Return MinUniqueRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal skill As Struct_Skill) As Integer
		Return MinUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function MinUniqueRejected(ByVal language As Struct_Language) As Integer
		Return MinUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' A lone Integer is taken as upper, not lower: MinUniqueRejected(10) forwards lower 0 and
	''' upper 10. The overloads from here to the lower-and-upper run mirror the filter forms above,
	''' with upper added as the final argument.
	''' </summary>
	Public Function MinUniqueRejected(ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	''' <summary>
	''' With a time stamp and upper 50, the forwarded call is (timeStamp, Nothing, Undefined,
	''' Nothing, Nothing, 0, 50). Passing Integer.MaxValue as upper gives the same call as
	''' MinUniqueRejected(timeStamp).
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	''' <summary>
	''' The conversation type stays in the third slot even though upper follows it directly in this
	''' signature, so MinUniqueRejected(ts, ct, 7) forwards (ts, Nothing, ct, Nothing, Nothing, 0,
	''' 7).
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	''' <summary>
	''' Agent, skill and language are combined with upper here. The conversation type is left
	''' Undefined and lower is 0, so the forwarded call is (ts, agent, Undefined, skill, lang, 0,
	''' upper).
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' The arguments keep the seven-argument order when upper is added, so upper always lands last.
	''' No overload in this run takes lower from the caller; each passes 0.
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
	End Function
	''' <summary>
	''' These are the same three filters as the unbounded form, plus upper. An upper of 0 forwards
	''' (ts, Nothing, ct, skill, lang, 0, 0), a range whose lower and upper are equal.
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	''' <summary>
	''' Without a time stamp, the upper forms again begin with the agent. MinUniqueRejected(agent,
	''' ct, 20) forwards (Nothing, agent, ct, Nothing, Nothing, 0, 20).
	''' </summary>
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, agent, conversationType, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' This is the widest upper form without a time stamp. Four filters and upper pass through,
	''' leaving only the time stamp slot as Nothing and lower as 0.
	''' </summary>
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, agent, conversationType, skill, language, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
	End Function
	''' <summary>
	''' Conversation type and language are combined with upper, with the time stamp, agent and skill
	''' forwarded as Nothing. MinUniqueRejected(ct, lang, 3) forwards (Nothing, Nothing, ct,
	''' Nothing, lang, 0, 3).
	''' </summary>
	Public Function MinUniqueRejected(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, Nothing, conversationType, skill, language, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	''' <summary>
	''' The (Struct_Agent, Integer), (ConversationType, Integer), (Struct_Skill, Integer) and
	''' (Struct_Language, Integer) forms are told apart only by the type of their first argument. In
	''' each of them the Integer is upper.
	''' </summary>
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Function MinUniqueRejected(ByVal language As Struct_Language, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' Two Integers are read as lower then upper: MinUniqueRejected(5, 10) forwards lower 5 and
	''' upper 10 with every filter defaulted. Both values are passed on unchanged, so
	''' MinUniqueRejected(10, 5) forwards lower 10 and upper 5, and any ordering of the pair is left
	''' to the seven-argument form.
	''' </summary>
	Public Function MinUniqueRejected(ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	''' <summary>
	''' Each overload in the lower-and-upper run mirrors an unbounded filter form above, with lower
	''' and upper appended. The two bounds always take the last two slots.
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	''' <summary>
	''' This form takes a conversation type with both bounds, and passes agent, skill and language
	''' as Nothing. MinUniqueRejected(ts, ConversationType.Undefined, 0, Integer.MaxValue) forwards
	''' the same call as MinUniqueRejected(ts).
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' With a time stamp, an agent and a conversation type, MinUniqueRejected(ts, agent, ct, 1, 9)
	''' forwards (ts, agent, ct, Nothing, Nothing, 1, 9).
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	''' <summary>
	''' Skill and language still go to the fourth and fifth slots, with the conversation type set to
	''' Undefined, and the bounds follow in order. The forwarded call is (ts, agent, Undefined,
	''' skill, lang, lower, upper).
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Forms without an agent put Nothing second. MinUniqueRejected(ts, ct, skill, 2, 8) forwards
	''' (ts, Nothing, ct, skill, Nothing, 2, 8).
	''' </summary>
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
	End Function
	Public Function MinUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	''' <summary>
	''' The last forms drop the time stamp and begin with the agent, so the first slot of each
	''' forwarded call is Nothing.
	''' </summary>
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	''' <summary>
	''' With an agent, a language and both bounds, the skill stays Nothing and the conversation type
	''' Undefined. For example, MinUniqueRejected(agent, lang, 0, 100) forwards (Nothing, agent,
	''' Undefined, Nothing, lang, 0, 100).
	''' </summary>
	Public Function MinUniqueRejected(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
		Return MinUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
End Class
