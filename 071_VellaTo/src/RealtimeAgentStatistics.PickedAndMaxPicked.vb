Imports System.Collections.Concurrent
Imports System.Runtime.CompilerServices
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of accepted conversations for the given time bounds</returns>
	Public Function Picked(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
		' Only the time stamp narrows the selection. Agent, skill and language go in as Nothing
		' and the type as ConversationType.Undefined. Any other overload that ends with the same
		' seven values builds a key from identical fields.
		Return Picked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and agent and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of accepted conversations for the given time bounds, agent, conversation direction and conversation type</returns>
	Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
		' The type is fixed to ConversationType.Undefined, not to a chosen type. This entry is
		' therefore keyed apart from a call for the same agent with a specific type.
		Return Picked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and conversation type and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and conversation type</returns>
	Public Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		' Only the time stamp and the type narrow the selection. Agent, skill and language are
		' Nothing in the key.
		Return Picked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and skill and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of accepted conversations for the given time bounds and skill</returns>
	Public Function Picked(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		' The skill is the fourth of the seven key values. Agent and language are Nothing, and the
		' type is Undefined.
		Return Picked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of accepted conversations for the given time bounds and language</returns>
	Public Function Picked(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' The language is the fifth key value. Agent and skill are Nothing, and the type is
		' Undefined.
		Return Picked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and agent and conversation type and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of accepted conversations for the given time bounds, agent, conversation direction and conversation type</returns>
	Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		' Skill and language are Nothing. Adding either one in another overload gives a separate
		' cache entry.
		Return Picked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and agent and skill and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of accepted conversations for the given time bounds, agent, conversation direction and conversation type</returns>
	Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		' This overload has no type parameter, so the type goes in as ConversationType.Undefined.
		' To filter by type as well, use the overload that takes agent, type and skill.
		Return Picked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and agent and skill and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of accepted conversations for the given time bounds, agent, conversation direction and conversation type</returns>
	Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' Agent, skill and language are given, but the type is fixed to Undefined. Only the
		' seven-argument form sets all five dimensions at once.
		Return Picked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and agent and skill and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of accepted conversations for the given time bounds, agent, conversation direction and conversation type</returns>
	Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' Skill is Nothing and the type is Undefined. Only the time stamp, agent and language
		' narrow the selection.
		Return Picked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and agent and conversation type and skill and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds, agent and conversation type</returns>
	Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		' Only the language is left as Nothing. Together with the bounds, this fixes six of the
		' seven key values.
		Return Picked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and agent and conversation type and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds, agent and conversation type</returns>
	Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' Only the skill is left as Nothing. Agent, type and language are all passed through.
		Return Picked(timeStamp, agent, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and conversation type and skill and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and conversation type and skill</returns>
	Public Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		' The agent goes in as Nothing, so the count is not limited to one agent. Only the type
		' and skill narrow it within the time stamp.
		Return Picked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and conversation type and skill and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and conversation type and skill</returns>
	Public Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' All dimensions except the agent are set. The agent is Nothing in the key.
		Return Picked(timeStamp, Nothing, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and conversation type and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and conversation type and language</returns>
	Public Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' Agent and skill are Nothing. The time stamp, type and language narrow the selection.
		Return Picked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and skill and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and skill and language</returns>
	Public Function Picked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' Agent is Nothing and the type is Undefined. The time stamp, skill and language narrow
		' the selection.
		Return Picked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given agent and conversation type and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds, agent and conversation type</returns>
	Public Function Picked(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		' From this overload on, the time stamp goes into the key as Nothing. These results are
		' keyed apart from every call that supplies a time stamp, even one with the same agent and
		' type.
		Return Picked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given agent and skill and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds, agent and skill</returns>
	Public Function Picked(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		' The time stamp is Nothing and the type is Undefined. Agent and skill narrow the
		' selection.
		Return Picked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given agent and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of accepted conversations for the given time bounds, agent and language</returns>
	Public Function Picked(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' The time stamp is Nothing, skill is Nothing and the type is Undefined. Agent and
		' language narrow the selection.
		Return Picked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given agent and skill and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds, agent and skill and language</returns>
	Public Function Picked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' The time stamp is Nothing and the type is Undefined. Agent, skill and language are
		' passed through.
		Return Picked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given agent and conversation type and skill and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds, agent and conversation type and skill</returns>
	Public Function Picked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		' The time stamp and language are Nothing. Agent, type and skill narrow the selection.
		Return Picked(Nothing, agent, conversationType, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given agent and conversation type and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds, agent and conversation type and language</returns>
	Public Function Picked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' The time stamp and skill are Nothing. Agent, type and language narrow the selection.
		Return Picked(Nothing, agent, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given agent and conversation type and skill and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds, agent and conversation type and skill and language</returns>
	Public Function Picked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' Only the time stamp is Nothing. This builds the same seven values as the full overload
		' called with a Nothing time stamp.
		Return Picked(Nothing, agent, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given conversation type and skill and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and conversation type and skill</returns>
	Public Function Picked(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		' Neither a time stamp nor an agent is given, and both are Nothing in the key. Type and
		' skill narrow the selection.
		Return Picked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given conversation type and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and conversation type and language</returns>
	Public Function Picked(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' The time stamp, agent and skill are Nothing. Type and language narrow the selection.
		Return Picked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given conversation type and skill and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and conversation type and skill</returns>
	Public Function Picked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' The time stamp and agent are Nothing. Type, skill and language narrow the selection.
		Return Picked(Nothing, Nothing, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given skill and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and skill and language</returns>
	Public Function Picked(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' The time stamp and agent are Nothing, and the type is Undefined. Skill and language
		' narrow the selection.
		Return Picked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given agent and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and agent</returns>
	Public Function Picked(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
		' Builds the same seven values as Picked(timeStamp, agent, lower, upper) called with a
		' Nothing time stamp.
		Return Picked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given conversation type and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and conversation type</returns>
	Public Function Picked(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		' Only the type narrows the selection. All other dimensions are Nothing, the time stamp
		' included.
		Return Picked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given skill and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and skill</returns>
	Public Function Picked(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		' Only the skill narrows the selection. The type is Undefined and the other dimensions are
		' Nothing.
		Return Picked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and language</returns>
	Public Function Picked(language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' Only the language narrows the selection. The type is Undefined and the other dimensions
		' are Nothing.
		Return Picked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the number of picked conversations for the given time stamp and agent and conversation type and skill and language and specified bounds.
	''' If lower bound is set, it means the waiting time has to be greater or equal.
	''' If upper bound is set, it means the waiting time has to be lower AND the picked state is set.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="lower">Lower waiting time bounds in s, so waiting has to be greater or equal than this value</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Number of picked conversations for the given time bounds and agent and conversation type</returns>
	Public Function Picked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' All seven values, the bounds included, make up the cache key. Picked(ts, agent, 0, 20)
		' and Picked(ts, agent, 0, 30) are therefore two separate entries. Each is computed on its
		' own first call, and neither is derived from the other. The bounds go into the key
		' unchanged, and nothing here checks that lower is below upper.
		Dim key = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, conversationType, skill, language, lower, upper)
		' Set by TryGetValue on a hit or by the computation below on a miss. Both paths end at the
		' single Return.
		Dim result As Integer
		' Only a miss reads data. A hit returns the stored count as it is, so this method does not
		' read data again for a key while that key stays in PickedResults. Later calls with the
		' same seven values get the first computed count.
		If PickedResults.TryGetValue(key, result) = False Then
			' If this call or the sum below throws, the exception leaves the method before
			' AddOrUpdate runs. Nothing is cached, and the next call with the same key reads
			' again.
			Dim data = getConversationResultData(key)

			If data.Count > 0 Then
				' Adds up the Picked count of every entry returned for the key. For example, three
				' entries with Picked 4, 0 and 7 give 11, which is then cached and returned.
				result = data.Sum(Function(kvp) kvp.Value.ConversationHistogram.TotalPicked(lower, upper))
			Else
				' An empty result is cached as 0 like any other count. Repeat calls for a filter
				' combination with no matching data are then answered from the cache without
				' reading again.
				result = 0
			End If

			' The update delegate ignores the value already stored and returns this call's result.
			' The check above and this store are separate steps. Two callers that miss the same
			' key at the same time both run getConversationResultData, and whichever writes last
			' sets the cached value. Each caller still returns the count it computed itself.
			PickedResults.AddOrUpdate(key, result, Function(_key, _value) result)
		End If
		Return result
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given bounds.
	''' </summary>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions</returns>
	Public Function MaxPicked() As Integer
		' No dimension is restricted here: agent, skill and language are Nothing, the type is
		' ConversationType.Undefined and the time stamp is Nothing. Lower 0 and upper
		' Integer.MaxValue (2,147,483,647 s, roughly 68 years) let any waiting time from 0 up to
		' just below that value fit the bounds.
		Return MaxPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp</returns>
	Public Function MaxPicked(timeStamp As TimeStamp) As Integer
		' Same widest bounds as the parameterless form, 0 to Integer.MaxValue. Only the time stamp
		' narrows the selection.
		Return MaxPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
		' Time stamp and agent, with bounds 0 to Integer.MaxValue. Skill and language are Nothing,
		' and the type is Undefined.
		Return MaxPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and conversation type object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and conversation type object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
		' Time stamp and type, with the widest bounds. Agent, skill and language are Nothing.
		Return MaxPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and skill object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and skill object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
		' Time stamp and skill, with the widest bounds. The type is Undefined.
		Return MaxPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, language As Struct_Language) As Integer
		' Time stamp and language, with the widest bounds. The type is Undefined.
		Return MaxPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object and conversation type object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object and conversation type object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
		' Time stamp, agent and type, with bounds 0 to Integer.MaxValue.
		Return MaxPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object and skill object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object and skill object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
		' The type is fixed to Undefined because this overload takes no type parameter.
		Return MaxPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object and skill object and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object and skill object and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
		' Agent, skill and language are set, but the type stays Undefined.
		Return MaxPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
		' Skill is Nothing and the type is Undefined. Bounds are 0 to Integer.MaxValue.
		Return MaxPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object and conversation type and skill object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object and conversation type and skill object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
		' Only the language is Nothing. Bounds are the widest pair.
		Return MaxPicked(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object and conversation type and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object and conversation type and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
		' Only the skill is Nothing. Bounds are the widest pair.
		Return MaxPicked(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and conversation type object and skill object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and conversation type object and skill object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
		' The agent is Nothing, so the result is not limited to one agent.
		Return MaxPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and conversation type object and skill object and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and conversation type object and skill object and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
		' All dimensions except the agent are set, with bounds 0 to Integer.MaxValue.
		Return MaxPicked(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and conversation type object and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and conversation type object and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
		' Agent and skill are Nothing. Bounds are the widest pair.
		Return MaxPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and skill object and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and skill object and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
		' The agent is Nothing and the type is Undefined. Skill and language narrow the result.
		Return MaxPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given agent object and conversation type object.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the agent object and conversation type object</returns>
	Public Function MaxPicked(agent As Struct_Agent, conversationType As ConversationType) As Integer
		' The time stamp goes in as Nothing from here on in this group. Bounds stay 0 to
		' Integer.MaxValue.
		Return MaxPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given agent object and skill object.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the agent object and skill object</returns>
	Public Function MaxPicked(agent As Struct_Agent, skill As Struct_Skill) As Integer
		' The time stamp is Nothing and the type is Undefined. Agent and skill narrow the result.
		Return MaxPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given agent object and language object.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the agent object and language object</returns>
	Public Function MaxPicked(agent As Struct_Agent, language As Struct_Language) As Integer
		' The time stamp and skill are Nothing, and the type is Undefined.
		Return MaxPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given agent object and skill object and language object.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the agent object and skill object and language object</returns>
	Public Function MaxPicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
		' The time stamp is Nothing and the type is Undefined. Agent, skill and language are
		' passed through.
		Return MaxPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given agent object and conversation type object and skill object.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the agent object and conversation type object and skill object</returns>
	Public Function MaxPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
		' The time stamp and language are Nothing. Agent, type and skill narrow the result.
		Return MaxPicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given agent object and conversation type object and language object.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the agent object and conversation type object and language object</returns>
	Public Function MaxPicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
		' The time stamp and skill are Nothing. Agent, type and language narrow the result.
		Return MaxPicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given agent object and conversation type object and skill object and language object.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the agent object and conversation type object and skill object and language object</returns>
	Public Function MaxPicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
		' Only the time stamp is Nothing. All four dimensions and the widest bounds are passed
		' through.
		Return MaxPicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given conversation type object and skill object.
	''' </summary>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the conversation type object and skill object</returns>
	Public Function MaxPicked(conversationType As ConversationType, skill As Struct_Skill) As Integer
		' The time stamp and agent are Nothing. Type and skill narrow the result.
		Return MaxPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given conversation type object and language object.
	''' </summary>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the conversation type object and language object</returns>
	Public Function MaxPicked(conversationType As ConversationType, language As Struct_Language) As Integer
		' The time stamp, agent and skill are Nothing. Type and language narrow the result.
		Return MaxPicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given conversation type object and skill object and language object.
	''' </summary>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the conversation type object and skill object and language object</returns>
	Public Function MaxPicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
		' The time stamp and agent are Nothing. Type, skill and language narrow the result.
		Return MaxPicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given skill object and language object.
	''' </summary>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the skill object and language object</returns>
	Public Function MaxPicked(skill As Struct_Skill, language As Struct_Language) As Integer
		' The time stamp and agent are Nothing, and the type is Undefined.
		Return MaxPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given agent object.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the agent object</returns>
	Public Function MaxPicked(agent As Struct_Agent) As Integer
		' Only the agent narrows the result. Bounds are 0 to Integer.MaxValue.
		Return MaxPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given conversation type object.
	''' </summary>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the conversation type object</returns>
	Public Function MaxPicked(conversationType As ConversationType) As Integer
		' Only the type narrows the result. Every other dimension is Nothing.
		Return MaxPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given skill object.
	''' </summary>
	''' <param name="skill">Skill object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the skill object</returns>
	Public Function MaxPicked(skill As Struct_Skill) As Integer
		' Only the skill narrows the result. The type is Undefined.
		Return MaxPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given language object.
	''' </summary>
	''' <param name="language">Language object of this dimension</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the language object</returns>
	Public Function MaxPicked(language As Struct_Language) As Integer
		' Only the language narrows the result. The type is Undefined.
		Return MaxPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given bounds.
	''' </summary>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions</returns>
	Public Function MaxPicked(upper As Integer) As Integer
		' Only the upper bound comes from the caller, and lower is fixed at 0. For example, upper
		' 20 admits waiting times from 0 up to, but not including, 20 s, together with the
		' picked-state condition that the upper bound carries.
		Return MaxPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, upper As Integer) As Integer
		' Time stamp plus the caller's upper bound, with lower fixed at 0. Calling this with upper
		' Integer.MaxValue passes the same seven values as the time-stamp-only overload.
		Return MaxPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
		' Time stamp and agent with the caller's upper bound. Lower stays 0.
		Return MaxPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and conversation type object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and conversation type object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
		' Time stamp and type with the caller's upper bound. Lower stays 0.
		Return MaxPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and skill object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and skill object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
		' Time stamp and skill with the caller's upper bound. The type is Undefined.
		Return MaxPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
		' Time stamp and language with the caller's upper bound. The type is Undefined.
		Return MaxPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object and conversation type object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object and conversation type object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
		' Time stamp, agent and type with the caller's upper bound. Skill and language are
		' Nothing.
		Return MaxPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object and skill object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object and skill object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
		' The type is Undefined because this overload takes no type parameter. Lower stays 0.
		Return MaxPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object and skill object and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object and skill object and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
		' Agent, skill and language with the caller's upper bound. The type stays Undefined.
		Return MaxPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
		' Skill is Nothing and the type is Undefined. Lower stays 0.
		Return MaxPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object and conversation type object and skill object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object and conversation type object and skill object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
		' Only the language is Nothing. Lower is 0 and upper comes from the caller.
		Return MaxPicked(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and agent object and conversation type object and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and agent object and conversation type object and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
		' Only the skill is Nothing. Lower is 0 and upper comes from the caller.
		Return MaxPicked(timeStamp, agent, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and conversation type object and skill object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and conversation type object and skill object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
		' The agent is Nothing, so the result is not limited to one agent. Lower stays 0.
		Return MaxPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and conversation type object and skill object and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and conversation type object and skill object and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
		' All dimensions except the agent are set, with the caller's upper bound.
		Return MaxPicked(timeStamp, Nothing, conversationType, skill, language, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and conversation type object and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and conversation type object and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
		' Agent and skill are Nothing. Lower is 0 and upper comes from the caller.
		Return MaxPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given time stamp and skill object and language object.
	''' </summary>
	''' <param name="timeStamp">Time stamp (specifies the level)</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the time stamp and skill object and language object</returns>
	Public Function MaxPicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
		' The agent is Nothing and the type is Undefined. Lower stays 0.
		Return MaxPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given agent object and conversation type object.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="conversationType">ConversationType object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the agent object and conversation type object</returns>
	Public Function MaxPicked(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
		' The time stamp goes in as Nothing. Agent and type narrow the result up to the caller's
		' upper bound.
		Return MaxPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given agent object and skill object.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="skill">Skill object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the agent object and skill object</returns>
	Public Function MaxPicked(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
		' The time stamp is Nothing and the type is Undefined. Agent and skill narrow the result.
		Return MaxPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

	''' <summary>
	''' Returns the maximum number of picked conversations that fit the given agent object and language object.
	''' </summary>
	''' <param name="agent">Agent object of this dimension</param>
	''' <param name="language">Language object of this dimension</param>
	''' <param name="upper">Upper waiting time bounds in s, so waiting has to be lower than this value, AND picked has to be set</param>
	''' <returns>Maximum number of picked conversations that fit the time and dimension restrictions of the agent object and language object</returns>
	Public Function MaxPicked(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
		' The time stamp and skill are Nothing, and the type is Undefined. Lower is 0 and upper
		' comes from the caller.
		Return MaxPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

End Class
