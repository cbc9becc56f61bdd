' Computes, for a combination of time stamp, agent, conversation type, skill and language filters,
' the average ignored count within a range set by lower and upper bounds, and forwards
' IgnoredDuration requests with default bounds. Each short AverageIgnored overload fills the
' filters it does not take with Nothing or ConversationType.Undefined, and sets lower to 0 when it
' takes no lower bound, so every call ends in the seven-parameter AverageIgnored. That method
' keeps its results in the shared AverageIgnoredResults dictionary, keyed by a
' RealtimeAgentConversationStatisticsKey built from all seven values. The IgnoredDuration
' overloads likewise reach the seven-parameter IgnoredDuration, with bounds 0 and Integer.MaxValue
' unless the caller gives an upper bound.
Imports System.Collections.Concurrent
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics
	''' <summary>
	''' The overloads from here down to the language-only one take only an upper bound: lower is
	''' fixed at 0, and time stamp and agent are passed as Nothing. For example,
	''' AverageIgnored(skill, language, 5) becomes AverageIgnored(Nothing, Nothing,
	''' ConversationType.Undefined, skill, language, 0, 5), which is the same argument list that
	''' AverageIgnored(skill, language, 0, 5) further down produces.
	''' </summary>
	Public Function AverageIgnored(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
		Return AverageIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
	End Function
	''' <summary>
	''' Where a conversation type is not taken, ConversationType.Undefined is passed in its slot,
	''' the same value every overload without that parameter uses.
	''' </summary>
	Public Function AverageIgnored(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Double
		Return AverageIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	Public Function AverageIgnored(conversationType As ConversationType, upper As Integer) As Double
		Return AverageIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Function AverageIgnored(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
		Return AverageIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Function AverageIgnored(language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
		Return AverageIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' Passes no filters at all: every filter argument is Nothing or ConversationType.Undefined,
	''' and only the two bounds vary from one call to the next.
	''' </summary>
	Public Function AverageIgnored(lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	''' <summary>
	''' The overloads from here down to the one taking skill and language start with the time stamp
	''' and pass both lower and upper through unchanged.
	''' </summary>
	Public Function AverageIgnored(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Agent and conversation type together; the skill and language slots stay Nothing.
	''' </summary>
	Public Function AverageIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	''' <summary>
	''' Three filters are given, so conversation type is the only one sent as Undefined.
	''' </summary>
	Public Function AverageIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	Public Function AverageIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	Public Function AverageIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, agent, conversationType, Nothing, language, lower, upper)
	End Function
	Public Function AverageIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
	End Function
	''' <summary>
	''' Conversation type, skill and language; only the agent slot is left as Nothing.
	''' </summary>
	Public Function AverageIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, Nothing, conversationType, skill, language, lower, upper)
	End Function
	Public Function AverageIgnored(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
	End Function
	Public Function AverageIgnored(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	''' <summary>
	''' The overloads from here down to the one taking skill and language pass Nothing for the time
	''' stamp and otherwise mirror the time-stamped variants above.
	''' </summary>
	Public Function AverageIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	Public Function AverageIgnored(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	Public Function AverageIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, agent, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, agent, conversationType, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' Four filters without a time stamp; this is the widest overload apart from the main one.
	''' </summary>
	Public Function AverageIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, agent, conversationType, skill, language, lower, upper)
	End Function
	Public Function AverageIgnored(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
	End Function
	Public Function AverageIgnored(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, Nothing, conversationType, skill, language, lower, upper)
	End Function
	Public Function AverageIgnored(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
	End Function
	''' <summary>
	''' Single-filter overloads that take both bounds. They differ from the upper-only overloads at
	''' the top only in letting the caller choose lower.
	''' </summary>
	Public Function AverageIgnored(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function
	Public Function AverageIgnored(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		Return AverageIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function
	''' <summary>
	''' All AverageIgnored overloads end here. The method looks up a stored average for the full
	''' filter-and-range key. Only on a miss does it pull the matching entries through
	''' getConversationResultData, average their histogram values and store the result. The method
	''' returns 0 both when nothing matches and when the matches really average 0, so a caller
	''' cannot tell those two cases apart from the result.
	''' </summary>
	Public Function AverageIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
		' All seven arguments, the bounds included, go into the key. The same filters with a
		' different range are therefore looked up and stored apart: (0, 5) and (0, 6) give two
		' separate entries.
		Dim Key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
		Dim Average As Double

		' On a hit the stored value is returned as it is, and getConversationResultData is not
		' called again. Data that arrives later does not change the answer for an equal key while
		' its entry remains in AverageIgnoredResults.
		If Not AverageIgnoredResults.TryGetValue(Key, Average) Then
			' The whole key, bounds included, is handed to the lookup, and the same lower and
			' upper are applied again to each entry in the averaging below.
			Dim KeyValuePairs = getConversationResultData(Key)
			' Enumerable.Average throws InvalidOperationException on an empty sequence, so the
			' empty case must be caught before that call. Count() and Average each enumerate the
			' sequence once.
			If KeyValuePairs.Count() > 0 Then
				' Averages each matched entry's average ignored count. For example, values
				' 2, 0 and 1 give 1.0.
				Average = KeyValuePairs.Average(Function(keyValue) keyValue.Value.ConversationHistogram.AverageTotalIgnored(lower, upper))
			Else
				' A zero for no matches is stored in the cache as well, so an empty result is not
				' computed again on the next call with an equal key.
				Average = 0
			End If
			' The update delegate returns Average. If another caller stored a value for the same
			' key between the miss and this line, that value is overwritten, so the entry always
			' ends up equal to the value this call returns.
			AverageIgnoredResults.AddOrUpdate(Key, Average, Function(existingKey, existingValue) Average)
		End If

		' This is either the value found by the lookup or the one just computed and stored.
		Return Average
	End Function

	''' <summary>
	''' The parameterless form passes no filters and the widest range, 0 to Integer.MaxValue.
	''' </summary>
	Public Overloads Function IgnoredDuration() As TimeSpan
		Return IgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The time-stamped overloads from here down to the one taking skill and language keep the 0 to
	''' Integer.MaxValue range and take no bounds from the caller.
	''' </summary>
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp) As TimeSpan
		Return IgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As TimeSpan
		Return IgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
		Return IgnoredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return IgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
		Return IgnoredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return IgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Agent, conversation type and skill, with language sent as Nothing and the full default
	''' range.
	''' </summary>
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return IgnoredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return IgnoredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' The overloads from here down to the language-only one pass Nothing for the time stamp and
	''' still use the full 0 to Integer.MaxValue range.
	''' </summary>
	Public Overloads Function IgnoredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
		Return IgnoredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return IgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return IgnoredDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Four filters, no time stamp and the default range; the widest of the unbounded forms that
	''' lack a time stamp.
	''' </summary>
	Public Overloads Function IgnoredDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return IgnoredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' Single-filter variants. As with AverageIgnored, a missing conversation type is sent as
	''' ConversationType.Undefined.
	''' </summary>
	Public Overloads Function IgnoredDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan
		Return IgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(conversationType As ConversationType) As TimeSpan
		Return IgnoredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan
		Return IgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function
	Public Overloads Function IgnoredDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan
		Return IgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function
	''' <summary>
	''' From here to the end of the file the caller sets only the upper bound, and lower stays 0.
	''' For example, IgnoredDuration(10) becomes IgnoredDuration(Nothing, Nothing,
	''' ConversationType.Undefined, Nothing, Nothing, 0, 10). No IgnoredDuration overload here lets
	''' the caller choose lower.
	''' </summary>
	Public Overloads Function IgnoredDuration(upper As Integer) As TimeSpan
		Return IgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	''' <summary>
	''' This is the bounded form of IgnoredDuration(timeStamp): the same filters, with upper taking
	''' the place of Integer.MaxValue.
	''' </summary>
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
		Return IgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As TimeSpan
		Return IgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
		Return IgnoredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return IgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return IgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function
	''' <summary>
	''' Time stamp, agent and conversation type with an upper bound; skill and language stay
	''' Nothing.
	''' </summary>
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
		Return IgnoredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
		Return IgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function
	''' <summary>
	''' The widest upper-bounded IgnoredDuration overload in the file: time stamp, agent, skill and
	''' language, with conversation type sent as Undefined and lower as 0.
	''' </summary>
	Public Overloads Function IgnoredDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
		Return IgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function
End Class
