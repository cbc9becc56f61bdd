' Answers minimum and average "unique picked" queries over realtime conversation statistics,
' filtered by any mix of time stamp, agent, conversation type, skill and language, within a lower
' and upper bound. Every overload fills the filters it does not take with Nothing, or
' ConversationType.Undefined for the type, and forwards to one seven-argument form per statistic.
' The seven-argument MinUniquePicked builds a statistics key from all seven values and looks it up
' in MinUniquePickedResults first. On a miss it gathers the matching entries through
' getConversationResultData, takes the minimum of each entry's histogram, and stores it under that
' key.
Option Strict On

Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

	''' <summary>
	''' Each MinUniquePicked overload that takes a time stamp passes it on unchanged, with lower and
	''' upper passed through as given. Here agent and language become Nothing and the type becomes
	''' ConversationType.Undefined; for example MinUniquePicked(ts, skill, 1, 5) becomes
	''' MinUniquePicked(ts, Nothing, Undefined, skill, Nothing, 1, 5).
	''' </summary>
	Public Function MinUniquePicked(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	''' <summary>
	''' Only the language filter is set; the language slot sits fifth in the forwarded call, after
	''' skill.
	''' </summary>
	Public Function MinUniquePicked(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Agent and conversation type are kept; skill and language are forwarded as Nothing.
	''' </summary>
	Public Function MinUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function MinUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	''' <summary>
	''' Undefined fills the conversation type slot, so only time stamp, agent, skill and language
	''' narrow the key.
	''' </summary>
	Public Function MinUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	Public Function MinUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Four of the five filters are set here and in the next overload, with skill or language left
	''' as Nothing.
	''' </summary>
	Public Function MinUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function MinUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(timeStamp, agent, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Without an agent, the forwarded agent slot is Nothing while type and skill are kept.
	''' </summary>
	Public Function MinUniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function MinUniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)
	End Function
	Public Function MinUniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Skill and language are combined with no agent and an undefined conversation type.
	''' </summary>
	Public Function MinUniquePicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	Public Function MinUniquePicked(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function MinUniquePicked(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function MinUniquePicked(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Agent, skill and language are kept and the conversation type is Undefined.
	''' </summary>
	Public Function MinUniquePicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	Public Function MinUniquePicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function MinUniquePicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, agent, conversationType, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Every filter but the time stamp is set, so only that slot is Nothing in the forwarded call.
	''' </summary>
	Public Function MinUniquePicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, agent, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' These overloads start from a conversation type with no time stamp and no agent; both are
	''' forwarded as Nothing.
	''' </summary>
	Public Function MinUniquePicked(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function MinUniquePicked(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
	End Function
	Public Function MinUniquePicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, Nothing, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' Only skill and language narrow the query; the other three slots are Nothing or Undefined.
	''' </summary>
	Public Function MinUniquePicked(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	Public Function MinUniquePicked(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	Public Function MinUniquePicked(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function MinUniquePicked(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	Public Function MinUniquePicked(language As Struct_Language, lower As Integer, upper As Integer) As Integer
		Return MinUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Returns the smallest unique picked count within lower and upper over all entries that match
	''' the filters, or 0 when nothing matches. The result is cached per key, so a repeated call
	''' with the same seven values returns the stored number without scanning the entries again
	''' while that cache entry remains. The parameter named ConversationType shares the enum's name;
	''' inside this method that name refers to the argument.
	''' </summary>
	Public Function MinUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
		' On a cache hit TryGetValue writes the stored minimum into this variable; on a miss it is
		' set below before it is stored.
		Dim minValue As Integer
		' The key also holds lower and upper, so queries that differ only in their bounds get
		' separate cache entries; for example ranges 0 to 5 and 0 to 10 for the same agent are
		' cached apart.
		Dim convKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

		' A miss is the only path that reads the statistics, so a cache hit costs one dictionary
		' lookup.
		If MinUniquePickedResults.TryGetValue(convKey, minValue) = False Then
			' The result holds key and entry pairs that match convKey; the Min below reads only
			' each pair's Value.
			Dim result = getConversationResultData(convKey)
			' Enumerable.Min throws on an empty sequence, so the empty case has to be taken out
			' before calling it.
			If result.Count > 0 Then
				' Takes the smallest unique picked count over all matching entries; for example 4, 2
				' and 9 give 2.
				minValue = result.Min(Function(e As KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))
						  ' Each entry's histogram works out its own minimum for the same lower
						  ' and upper bounds, and the outer Min then compares those values across
						  ' entries.
						  Return e.Value.ConversationHistogram.MinUniquePicked(lower, upper)
					  End Function)
			Else
				' No matching entries give 0, which is also cached, so a caller cannot tell "no
				' data" from a real minimum of 0.
				minValue = 0
			End If

			' AddOrUpdate adds the value when the key is new. If another caller stored the same
			' key between the lookup and this line, the update function replaces that value with
			' the one computed here rather than keeping it.
			MinUniquePickedResults.AddOrUpdate(convKey, minValue,
			  Function(key, existingVal)
				  Return minValue
			  End Function)
		End If

		' Both the hit and the miss path end here with the same variable, so the cached and
		' freshly computed results come back the same way.
		Return minValue
	End Function

	''' <summary>
	''' With no arguments, every filter is empty and the range runs from 0 to Integer.MaxValue, so
	''' the average covers all picked counts of any size.
	''' </summary>
	Public Function AverageUniquePicked() As Double
		Return AverageUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Each AverageUniquePicked overload without an upper parameter uses the full range 0 to
	''' Integer.MaxValue; this one narrows the query by time stamp only.
	''' </summary>
	Public Function AverageUniquePicked(timeStamp As TimeStamp) As Double
		Return AverageUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Time stamp and agent are kept, type is Undefined, and skill and language are Nothing.
	''' </summary>
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent) As Double
		Return AverageUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, conversationType As ConversationType) As Double
		Return AverageUniquePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, skill As Struct_Skill) As Double
		Return AverageUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, language As Struct_Language) As Double
		Return AverageUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Double
		Return AverageUniquePicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Double
		Return AverageUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Time stamp, agent, skill and language are set; Undefined stands in for the conversation
	''' type.
	''' </summary>
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Double
		Return AverageUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Double
		Return AverageUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Double
		Return AverageUniquePicked(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Double
		Return AverageUniquePicked(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
		Return AverageUniquePicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' No agent is given, so its slot is Nothing while type, skill and language narrow the average.
	''' </summary>
	Public Function AverageUniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
		Return AverageUniquePicked(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
		Return AverageUniquePicked(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
		Return AverageUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function AverageUniquePicked(agent As Struct_Agent, conversationType As ConversationType) As Double
		Return AverageUniquePicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(agent As Struct_Agent, skill As Struct_Skill) As Double
		Return AverageUniquePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(agent As Struct_Agent, language As Struct_Language) As Double
		Return AverageUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Double
		Return AverageUniquePicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Double
		Return AverageUniquePicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Double
		Return AverageUniquePicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' All filters except the time stamp are set in this overload.
	''' </summary>
	Public Function AverageUniquePicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
		Return AverageUniquePicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Conversation type combined with skill, language or both, with time stamp and agent left as
	''' Nothing.
	''' </summary>
	Public Function AverageUniquePicked(conversationType As ConversationType, skill As Struct_Skill) As Double
		Return AverageUniquePicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(conversationType As ConversationType, language As Struct_Language) As Double
		Return AverageUniquePicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
		Return AverageUniquePicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' Only skill and language narrow this average, still over the full range.
	''' </summary>
	Public Function AverageUniquePicked(skill As Struct_Skill, language As Struct_Language) As Double
		Return AverageUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

	Public Function AverageUniquePicked(agent As Struct_Agent) As Double
		Return AverageUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(conversationType As ConversationType) As Double
		Return AverageUniquePicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(skill As Struct_Skill) As Double
		Return AverageUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Function AverageUniquePicked(language As Struct_Language) As Double
		Return AverageUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

	''' <summary>
	''' From here on the caller gives the upper bound while lower stays fixed at 0; for example
	''' AverageUniquePicked(10) averages over counts from 0 to 10 with no filters.
	''' </summary>
	Public Function AverageUniquePicked(upper As Integer) As Double
		Return AverageUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	''' <summary>
	''' The time stamp with a caller-chosen upper bound; the other four filters are empty.
	''' </summary>
	Public Function AverageUniquePicked(timeStamp As TimeStamp, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' Time stamp and agent plus one more filter, each with lower 0 and the given upper bound.
	''' </summary>
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' Four filters with the given upper bound; skill or language is left as Nothing in this and
	''' the next overload.
	''' </summary>
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, agent, conversationType, Nothing, language, 0, upper)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
	End Function
	''' <summary>
	''' No agent; type, skill and language are kept with the caller's upper bound.
	''' </summary>
	Public Function AverageUniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, Nothing, conversationType, skill, language, 0, upper)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
	End Function
	Public Function AverageUniquePicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
		Return AverageUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
	End Function

	''' <summary>
	''' Without a time stamp, Nothing is forwarded first while agent and conversation type are kept,
	''' lower is 0 and upper is as given.
	''' </summary>
	Public Function AverageUniquePicked(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Double
		Return AverageUniquePicked(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function
	''' <summary>
	''' Agent and skill with the caller's upper bound; type is Undefined, and time stamp and
	''' language are Nothing.
	''' </summary>
	Public Function AverageUniquePicked(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Double
		Return AverageUniquePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
End Class
