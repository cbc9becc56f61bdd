' Returns a TimeSpan from a set of shortcuts, each of which builds one call to the full
' MinOnHoldDuration(timeStamp, agent, conversationType, skill, language, lower, upper) overload
' and returns its result unchanged. Any time stamp, agent, skill or language the caller does not
' give is passed as Nothing, and an omitted conversation type is passed as
' ConversationType.Undefined. An omitted lower bound becomes 0 and an omitted upper bound becomes
' Integer.MaxValue. None of these shortcuts holds state, checks an argument or changes the result,
' so the full overload alone decides how the values filter, what an empty match returns and how
' bounds are read. The shortcuts come in three blocks: no bounds, then upper only, then lower and
' upper together.
Partial Public Class RealtimeAgentStatistics

#Region "OnHold Conversation"

	''' <summary>
	''' First of the shortcuts that take no bounds, each passing 0 and Integer.MaxValue, the widest
	''' pair any shortcut here supplies. This one and the next are the only ones in this block that
	''' take a time stamp. For example, MinOnHoldDuration(ts, ct, lang) forwards (ts, Nothing, ct,
	''' Nothing, lang, 0, Integer.MaxValue).
	''' </summary>
	Public Function MinOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Conversation type is not taken, so ConversationType.Undefined fills its slot. Every shortcut
	''' that omits the conversation type uses this same value, so passing Undefined explicitly
	''' forwards exactly the same arguments as leaving it out.
	''' </summary>
	Public Function MinOnHoldDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' From here on, the no-bounds shortcuts take no time stamp and put Nothing in its slot.
	''' MinOnHoldDuration(agent, ct) forwards (Nothing, agent, ct, Nothing, Nothing, 0,
	''' Integer.MaxValue): agent goes second, conversation type third, and skill and language stay
	''' Nothing.
	''' </summary>
	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Takes four of the five filters, leaving only the time stamp as Nothing. Called with Nothing
	''' for the agent, it forwards the same seven arguments as the (conversationType, skill,
	''' language) shortcut below.
	''' </summary>
	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Agent-free shortcuts start here and pass Nothing as the second argument, so conversation
	''' type, skill and language always reach the full overload in the same positions, whichever of
	''' them the caller leaves out.
	''' </summary>
	Public Function MinOnHoldDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinOnHoldDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	Public Function MinOnHoldDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function MinOnHoldDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Single-filter shortcuts: exactly one of agent, conversation type, skill or language is
	''' passed through. The other filter slots receive Nothing, or Undefined for conversation type.
	''' </summary>
	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinOnHoldDuration(conversationType As ConversationType) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	Public Function MinOnHoldDuration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' MinOnHoldDuration(lang) forwards (Nothing, Nothing, Undefined, Nothing, lang, 0,
	''' Integer.MaxValue). Language is the first argument here but the fifth in the full signature.
	''' </summary>
	Public Function MinOnHoldDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' First of the upper-only shortcuts: lower is fixed at 0 and upper is handed over as given,
	''' even if it is below 0. MinOnHoldDuration(30) forwards (Nothing, Nothing, Undefined, Nothing,
	''' Nothing, 0, 30). An Integer argument binds here rather than to the ConversationType
	''' shortcut, because an exact Integer parameter match wins overload resolution.
	''' </summary>
	Public Function MinOnHoldDuration(upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Passing Integer.MaxValue as upper reproduces the default bounds. So MinOnHoldDuration(ts,
	''' Integer.MaxValue) asks with only a time stamp and forwards (ts, Nothing, Undefined, Nothing,
	''' Nothing, 0, Integer.MaxValue).
	''' </summary>
	Public Function MinOnHoldDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' The same approach works for a time stamp plus an agent. Setting upper to Integer.MaxValue
	''' gives (ts, agent, Undefined, Nothing, Nothing, 0, Integer.MaxValue), which is the agent-only
	''' shortcut with a time stamp added.
	''' </summary>
	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Time stamp and agent with further filters start here. An omitted conversation type is again
	''' ConversationType.Undefined, and an omitted skill or language is Nothing.
	''' </summary>
	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' With a time stamp, agent, skill and language given, conversation type is the only filter
	''' left unset and is forwarded as Undefined; lower stays 0.
	''' </summary>
	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Time-stamp shortcuts without an agent pass Nothing as the second argument. For example, (ts,
	''' ct, skill, 45) forwards (ts, Nothing, ct, skill, Nothing, 0, 45).
	''' </summary>
	Public Function MinOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' The upper-only shortcuts without a time stamp begin here and match the no-bounds block one
	''' for one, except that they forward the caller's upper instead of Integer.MaxValue. With upper
	''' set to Integer.MaxValue, each forwards the same arguments as its no-bounds counterpart.
	''' </summary>
	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' All four filters plus upper: (agent, ct, skill, lang, 10) forwards (Nothing, agent, ct,
	''' skill, lang, 0, 10).
	''' </summary>
	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, conversationType, skill, language, 0, upper)
	End Function

	Public Function MinOnHoldDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
	End Function

	Public Function MinOnHoldDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
	End Function

	Public Function MinOnHoldDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
	End Function

	Public Function MinOnHoldDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' An agent followed by an Integer binds here rather than to the (agent, conversationType)
	''' shortcut. With upper set to Integer.MaxValue, it forwards the same seven arguments as
	''' MinOnHoldDuration(agent).
	''' </summary>
	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	Public Function MinOnHoldDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
	End Function

	Public Function MinOnHoldDuration(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Last upper-only shortcut: language goes to the fifth slot and lower stays 0. The lower bound
	''' can only be raised through the two-bound shortcuts that follow.
	''' </summary>
	Public Function MinOnHoldDuration(language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' First of the two-bound shortcuts, which forward lower and upper as given and in that order.
	''' Neither is checked or swapped, so (50, 10) reaches the full overload as lower 50 and upper
	''' 10. With lower = 0, this forwards the same arguments as MinOnHoldDuration(upper).
	''' </summary>
	Public Function MinOnHoldDuration(lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' With lower = 0, this forwards exactly what MinOnHoldDuration(ts, upper) forwards. Each
	''' two-bound shortcut likewise equals its upper-only counterpart with the same filters when
	''' lower is 0.
	''' </summary>
	Public Function MinOnHoldDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' For example, (ts, agent, 5, 20) forwards (ts, agent, Undefined, Nothing, Nothing, 5, 20);
	''' conversation type, skill and language stay unset.
	''' </summary>
	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Skill and language are passed as given, while conversation type, which this shortcut does
	''' not take, is forwarded as Undefined between agent and skill, keeping the full signature's
	''' order.
	''' </summary>
	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
	End Function

	Public Function MinOnHoldDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Two-bound shortcuts without a time stamp start here. Nothing goes first, followed by the
	''' filters in the fixed order agent, conversation type, skill, language, then lower and upper.
	''' </summary>
	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' The most specific shortcut without a time stamp. With Nothing as the agent, it forwards the
	''' same arguments as the (conversationType, skill, language, lower, upper) shortcut below.
	''' </summary>
	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Passing ConversationType.Undefined here gives a skill-only call with both bounds, such as
	''' (Nothing, Nothing, Undefined, skill, Nothing, 3, 9). Undefined is the value every shortcut
	''' uses for an omitted conversation type.
	''' </summary>
	Public Function MinOnHoldDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Likewise, passing ConversationType.Undefined here gives a language-only call with both
	''' bounds, forwarding language in the fifth slot.
	''' </summary>
	Public Function MinOnHoldDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
	End Function

	Public Function MinOnHoldDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Skill and language with both bounds: conversation type is forwarded as Undefined, and the
	''' time stamp and agent as Nothing.
	''' </summary>
	Public Function MinOnHoldDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' An agent followed by two Integers binds here rather than to (agent, upper), because the
	''' argument counts differ. So (agent, 0, upper) and (agent, upper) forward identical arguments.
	''' </summary>
	Public Function MinOnHoldDuration(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' With ConversationType.Undefined as the conversation type, this forwards the same seven
	''' arguments as MinOnHoldDuration(lower, upper), since both pass Nothing for every other
	''' filter.
	''' </summary>
	Public Function MinOnHoldDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
		Return MinOnHoldDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
	End Function

#End Region

End Class
