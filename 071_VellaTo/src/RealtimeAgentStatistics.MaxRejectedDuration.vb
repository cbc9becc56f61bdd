' Offers MaxRejectedDuration as a large set of overloads, so a caller can name any supported mix
' of time stamp, agent, conversation type, skill, language and integer bounds. Each overload in
' this region only forwards to the seven-parameter form, which takes all of them in a fixed order:
' timeStamp, agent, conversationType, skill, language, lower, upper. Omitted filters are filled
' with Nothing cast to the parameter's type, and an omitted conversation type becomes
' ConversationType.Undefined. Omitted bounds become 0 for lower and Int32.MaxValue for upper. The
' overloads hold no state and compute nothing themselves, so each returns exactly the TimeSpan the
' seven-parameter form gives for the filled-in arguments.
Imports DevExpress.XtraScheduler
Imports wellevex.Data
Imports wellevex.Messaging.MessageBase
Imports wellevex.Messaging.Serialization
Imports ProtoBuf
Imports ProtoBuf.Meta

Partial Public Class RealtimeAgentStatistics

#Region " MAX DURATION"
	''' <summary>
	''' Among the overloads here that take no integer bounds, this is the one that also accepts a
	''' time stamp. Agent becomes Nothing and conversation type becomes Undefined.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As System.TimeSpan
		' The result matches calling MaxRejectedDuration(timeStamp, skill, language, 0,
		' Int32.MaxValue), because that overload forwards the same seven values.
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, skill, language, 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' Conversation type is the second argument here, so a ConversationType value picks this
	''' overload over the agent-with-skill and agent-with-language forms.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As System.TimeSpan
		' CType(Nothing, T) gives each omitted argument its parameter's exact type and that type's
		' default value, so the seven arguments line up with the full signature position by
		' position.
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' Which two-argument agent overload is chosen depends on the static type of the second
	''' argument: a Struct_Skill binds here and a Struct_Language binds to the next one.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, ConversationType.Undefined, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' Trace: (agent, language) becomes (Nothing, agent, Undefined, Nothing, language, 0,
	''' Int32.MaxValue), with the language in the fifth slot after the empty skill slot.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' Skill and language are forwarded in the same relative order as the full signature, so only
	''' the time stamp and conversation type are filled in.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' Equivalent to MaxRejectedDuration(agent, conversationType, skill, 0, Int32.MaxValue), since
	''' both produce the same seven-argument call.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, conversationType, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' Same as the previous overload with language in place of skill; the skill slot receives
	''' CType(Nothing, Struct_Skill).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' Four filters are given here, so the time stamp is the only filter left at its default.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As System.TimeSpan
		' Bounds are the widest non-negative Int32 range, 0 through 2147483647.
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, conversationType, skill, language, 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' Without an agent, agent is passed as Nothing while conversation type and skill go through
	''' unchanged.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' Trace: (conversationType, language) becomes (Nothing, Nothing, conversationType, Nothing,
	''' language, 0, Int32.MaxValue).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' Equivalent to the (conversationType, skill, language, lower, upper) overload called with 0
	''' and Int32.MaxValue.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, skill, language, 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' Conversation type is filled with the named member Undefined, not Nothing, while the time
	''' stamp and agent get typed Nothing.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, skill, language, 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' A lone agent fills every other filter with its default.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent) As System.TimeSpan
		' Gives the same call as MaxRejectedDuration(agent, 0, Int32.MaxValue).
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' A lone conversation type; equivalent to MaxRejectedDuration(conversationType, 0,
	''' Int32.MaxValue).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(conversationType As ConversationType) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' A lone skill; equivalent to MaxRejectedDuration(skill, 0, Int32.MaxValue).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(skill As GeneralDefinitions.Struct_Skill) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' A lone language; the other four filters take their defaults and the bounds span 0 through
	''' Int32.MaxValue.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(language As GeneralDefinitions.Struct_Language) As System.TimeSpan
		' Language is the fifth argument, so four default values come before it in the forwarded
		' call.
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, 0, Int32.MaxValue)

	End Function

	''' <summary>
	''' A single integer is read as upper, never as lower. Lower is fixed at 0, so
	''' MaxRejectedDuration(30) forwards lower 0 and upper 30.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(upper As Int32) As System.TimeSpan
		' To set only a lower bound, call the (lower, upper) overload with Int32.MaxValue as
		' upper. For example, (5, Int32.MaxValue) forwards lower 5.
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' The time stamp with an upper bound; all other filters take their defaults and lower is 0.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, upper As Int32) As System.TimeSpan
		' Gives the same call as MaxRejectedDuration(timeStamp, 0, upper).
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' Trace: (ts, agent, 60) becomes (ts, agent, Undefined, Nothing, Nothing, 0, 60).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, agent, ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' The time stamp and conversation type pass through unchanged; agent, skill and language are
	''' Nothing and lower is 0.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' A skill after the time stamp binds here, and a language binds to the next overload; the
	''' static type decides.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' The language goes to the fifth position, with typed Nothing for agent and skill before it.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, 0, upper)

	End Function

	''' <summary>
	''' Equivalent to the (timeStamp, agent, conversationType, lower, upper) overload with lower 0.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, agent, conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' Conversation type is Undefined here because only the agent and skill are given alongside the
	''' time stamp.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' Four of the five filters are given, leaving conversation type at Undefined.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		' Lower is the literal 0, and upper is passed through without any range check.
		Return MaxRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)

	End Function

	''' <summary>
	''' Trace: (ts, agent, language, 10) becomes (ts, agent, Undefined, Nothing, language, 0, 10).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, agent, ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, 0, upper)

	End Function

	''' <summary>
	''' Only the language is left at Nothing; the forwarded call matches (ts, agent,
	''' conversationType, skill, 0, upper).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, agent, conversationType, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' Mirrors the previous overload with language in place of skill; the skill slot is typed
	''' Nothing.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, agent, conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, 0, upper)

	End Function

	''' <summary>
	''' Agent is the only defaulted filter besides language, and it is passed as CType(Nothing,
	''' Struct_Agent).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' All filters except the agent are supplied, so the forwarded call differs from the full form
	''' only in the agent slot and lower 0.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, skill, language, 0, upper)

	End Function

	''' <summary>
	''' The time stamp, conversation type and language pass through; agent and skill are typed
	''' Nothing.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, 0, upper)

	End Function

	''' <summary>
	''' Conversation type falls back to Undefined and agent to Nothing, and lower is 0.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, skill, language, 0, upper)

	End Function

	''' <summary>
	''' No time stamp is taken, so the first forwarded argument is CType(Nothing, TimeStamp).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' Trace: (agent, skill, 20) becomes (Nothing, agent, Undefined, skill, Nothing, 0, 20).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, ConversationType.Undefined, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' Equivalent to MaxRejectedDuration(agent, language, 0, upper).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, 0, upper)

	End Function

	''' <summary>
	''' The agent, skill and language pass through; the time stamp is Nothing and conversation type
	''' is Undefined.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, ConversationType.Undefined, skill, language, 0, upper)

	End Function

	''' <summary>
	''' Only the time stamp and language are defaulted; lower stays 0 whatever upper is.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, conversationType, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' Same shape as the previous overload with language in place of skill.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, 0, upper)

	End Function

	''' <summary>
	''' Every filter except the time stamp is supplied here.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		' Matches MaxRejectedDuration(agent, conversationType, skill, language, 0, upper).
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, conversationType, skill, language, 0, upper)

	End Function

	''' <summary>
	''' The time stamp and agent are typed Nothing, and the conversation type and skill keep their
	''' positions.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' Trace: (ct, language, 15) becomes (Nothing, Nothing, ct, Nothing, language, 0, 15).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, 0, upper)

	End Function

	''' <summary>
	''' Three filters are given, and only the time stamp and agent are defaulted.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, skill, language, 0, upper)

	End Function

	''' <summary>
	''' Conversation type is Undefined because none is supplied, even though the skill and language
	''' are.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, skill, language, 0, upper)

	End Function

	''' <summary>
	''' An agent with a bare integer treats the integer as upper, so (agent, 45) forwards lower 0
	''' and upper 45.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' Equivalent to MaxRejectedDuration(conversationType, 0, upper).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(conversationType As ConversationType, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' A lone skill with an upper bound; the other filters default and lower is 0.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(skill As GeneralDefinitions.Struct_Skill, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), 0, upper)

	End Function

	''' <summary>
	''' A lone language with an upper bound; the language lands in the fifth slot.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(language As GeneralDefinitions.Struct_Language, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, 0, upper)

	End Function


	''' <summary>
	''' Two integers bind here as lower then upper, and no filter is set.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(lower As Int32, upper As Int32) As System.TimeSpan
		' Bounds pass through unchanged with no ordering check, so (10, 5) arrives as lower 10 and
		' upper 5, and negative values are forwarded as they are.
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' The time stamp with both bounds; all other filters default.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, lower As Int32, upper As Int32) As System.TimeSpan
		' Trace: (ts, 0, 100) becomes (ts, Nothing, Undefined, Nothing, Nothing, 0, 100).
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' The time stamp and agent pass through, and conversation type is Undefined.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, agent, ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' Agent, skill and language are typed Nothing; lower and upper come from the caller.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' A Struct_Skill third argument selects this overload, and a Struct_Language selects the next
	''' one.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' The language goes to the fifth position, and agent and skill are typed Nothing.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, lower, upper)

	End Function

	''' <summary>
	''' Skill and language are the only defaulted filters.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, agent, conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' Conversation type is Undefined because it is not among the supplied filters.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' Every filter but conversation type is supplied, so Undefined is the only default here.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		' Lower and upper are forwarded exactly as given.
		Return MaxRejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

	End Function

	''' <summary>
	''' Trace: (ts, agent, language, 1, 9) becomes (ts, agent, Undefined, Nothing, language, 1, 9).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, agent, ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, lower, upper)

	End Function

	''' <summary>
	''' The language is the only filter left at Nothing.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, agent, conversationType, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' The skill is the only filter left at Nothing.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, agent, conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, lower, upper)

	End Function

	''' <summary>
	''' Agent and language are typed Nothing, and the time stamp, conversation type and skill pass
	''' through.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' Agent is the only defaulted filter; all others and both bounds come from the caller.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, skill, language, lower, upper)

	End Function

	''' <summary>
	''' Agent and skill are typed Nothing, and the language keeps the fifth position.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, lower, upper)

	End Function

	''' <summary>
	''' Conversation type is Undefined and agent is Nothing; the 0 and Int32.MaxValue defaults of
	''' the first overload in this region reach the same call through here.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration(timeStamp, (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, skill, language, lower, upper)

	End Function

	''' <summary>
	''' No time stamp is taken, so the forwarded call starts with CType(Nothing, TimeStamp).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' Trace: (agent, skill, 2, 8) becomes (Nothing, agent, Undefined, skill, Nothing, 2, 8).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, ConversationType.Undefined, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' Mirrors the previous overload with the language in the fifth position and the skill typed
	''' Nothing.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, lower, upper)

	End Function

	''' <summary>
	''' The time stamp is Nothing and conversation type is Undefined; the three remaining filters
	''' pass through.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, ConversationType.Undefined, skill, language, lower, upper)

	End Function

	''' <summary>
	''' The time stamp and language are defaulted; the caller's bounds are kept as given.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, conversationType, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' Same shape as the previous overload with the language in place of the skill.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, lower, upper)

	End Function

	''' <summary>
	''' This takes the most arguments of any overload here, six, leaving only the time stamp to be
	''' filled.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		' Only the first of the seven forwarded arguments is a default.
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, conversationType, skill, language, lower, upper)

	End Function

	''' <summary>
	''' The time stamp, agent and language are typed Nothing around the supplied conversation type
	''' and skill.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' Trace: (ct, language, 3, 7) becomes (Nothing, Nothing, ct, Nothing, language, 3, 7).
	''' </summary>
	Public Overloads Function MaxRejectedDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), language, lower, upper)

	End Function

	''' <summary>
	''' The time stamp and agent are the only defaulted filters.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, skill, language, lower, upper)

	End Function

	''' <summary>
	''' Conversation type is Undefined and the other unset filters are Nothing.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, skill, language, lower, upper)

	End Function

	''' <summary>
	''' The agent with explicit bounds; (agent, 0, Int32.MaxValue) gives the same call as the
	''' single-agent overload.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(agent As GeneralDefinitions.Struct_Agent, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), agent, ConversationType.Undefined, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' The conversation type with explicit bounds; the other four filters default.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(conversationType As ConversationType, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), conversationType, (CType(Nothing, GeneralDefinitions.Struct_Skill)), (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

	''' <summary>
	''' The skill with explicit bounds; the skill lands in the fourth position, after Undefined.
	''' </summary>
	Public Overloads Function MaxRejectedDuration(skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As System.TimeSpan
		Return MaxRejectedDuration((CType(Nothing, TimeStamp)), (CType(Nothing, GeneralDefinitions.Struct_Agent)), ConversationType.Undefined, skill, (CType(Nothing, GeneralDefinitions.Struct_Language)), lower, upper)

	End Function

#End Region
End Class
