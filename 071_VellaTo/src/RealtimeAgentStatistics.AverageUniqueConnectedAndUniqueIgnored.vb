' Computes two conversation statistics for a RealtimeAgentStatistics instance, each reachable
' through many overloads that take some subset of time stamp, agent, conversation type, skill and
' language filters. Every AverageUniqueConnected overload fills the filters it lacks with Nothing,
' or with ConversationType.Undefined for the type, and calls the seven-argument form with the
' caller's lower and upper. That form packs all seven values into a
' RealtimeAgentConversationStatisticsKey and checks the AverageUniqueConnectedResults cache. Only
' on a miss does it pull matching entries through getConversationResultData, average their
' histograms and store the result. Every UniqueIgnored overload likewise forwards to a
' seven-argument UniqueIgnored, with lower fixed at 0 and upper either given by the caller or set
' to Integer.MaxValue.
Partial Public Class RealtimeAgentStatistics

#Region "AverageUniqueConnected"

	''' <summary>
	''' Like every overload in this region, this one does no work of its own and forwards to the
	''' seven-argument form, so caching and computation live in one method. The time stamp and agent
	''' are kept, the conversation type becomes ConversationType.Undefined, and skill and language
	''' become Nothing. Lower and upper pass through unchanged and end up in the cache key.
	''' </summary>
	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

	End Function

	''' <summary>
	''' From here to the skill-and-language form, each overload combines the time stamp with two or
	''' three filters. Each passes its values on in the order time stamp, agent, conversation type,
	''' skill, language, lower, upper, and fills every slot the caller did not supply the same way
	''' the single-filter forms do.
	''' </summary>
	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Three filters are given here, so only the conversation type is defaulted. Each combination
	''' needs its own overload, so adding a filter to the key means adding forwarding overloads for
	''' the new combinations. Keeping the defaults consistent makes overloads that describe the same
	''' query build the same key.
	''' </summary>
	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, agent, conversationType, Nothing, language, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, Nothing, conversationType, skill, language, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

	End Function

	''' <summary>
	''' From here on the time stamp is not a parameter, so Nothing goes in its slot. What that means
	''' for matching is decided when getConversationResultData reads the key, not here.
	''' </summary>
	Public Function AverageUniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, agent, conversationType, skill, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, agent, conversationType, Nothing, language, lower, upper)

	End Function

	''' <summary>
	''' This is the widest form without a time stamp: all four remaining filters come from the
	''' caller.
	''' </summary>
	Public Function AverageUniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, agent, conversationType, skill, language, lower, upper)

	End Function

	''' <summary>
	''' In this overload and the ones that follow up to the single-filter forms, agent is Nothing,
	''' so only conversation type, skill and language are left to narrow the data.
	''' </summary>
	Public Function AverageUniqueConnected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, Nothing, conversationType, skill, language, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

	End Function

	''' <summary>
	''' In the single-filter overloads, exactly one of agent, conversation type, skill or language
	''' is supplied, and every other slot, including the time stamp, is defaulted.
	''' </summary>
	Public Function AverageUniqueConnected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

	End Function

	Public Function AverageUniqueConnected(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

		Return AverageUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

	End Function

	''' <summary>
	''' Seven-argument form that every overload above reaches. It returns the mean of
	''' each entry's average unique connected count over all matching entries, or 0 when nothing matches. A
	''' computed value is served from AverageUniqueConnectedResults on later calls with an equal
	''' key.
	''' </summary>
	Public Function AverageUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language,
										  ByVal lower As Integer, ByVal upper As Integer) As Double

		' On a miss, TryGetValue leaves this at the default 0.0, and the branch below always
		' assigns it before it is stored.
		Dim result As Double
		' All seven arguments, including lower and upper, go into the key, so the same filters
		' with a different range are cached separately. For example, ranges 0 to 10 and 0 to 20
		' for one agent give two cache entries. The same key also decides which entries
		' getConversationResultData returns. Inside this method the parameter ConversationType
		' shadows the type of that name, because Visual Basic names ignore case.
		Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

		' A hit returns the stored value at once without touching the entry data, so a cached
		' result comes back unchanged for as long as it stays in AverageUniqueConnectedResults.
		If AverageUniqueConnectedResults.TryGetValue(key, result) = False Then

			' These are the entries selected by the key's filters; each value carries a
			' ConversationHistogram that supplies the per-entry figure.
			Dim data As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = _
  getConversationResultData(key)

			' Average() on an empty sequence of Double throws InvalidOperationException, so the
			' empty case is handled here. Count() on a general IEnumerable may walk the whole
			' sequence, and the query below walks it a second time.
			If data.Count > 0 Then
				' Each entry contributes one value, its histogram's AverageUniqueConnected for the
				' same lower and upper, and those values are averaged with equal weight. For
				' example, three matching entries whose histograms give 2.0, 3.0 and 7.0 yield
				' (2.0 + 3.0 + 7.0) / 3 = 4.0, however many conversations each histogram holds.
				result = (From entry In data
						  Select entry.Value.ConversationHistogram.AverageUniqueConnected(lower, upper)).Average()
			Else
				' When no entries match, the result is 0 rather than an exception. This 0 is
				' stored like any other result, so later calls with the same key get 0 from the
				' cache until that entry is replaced or removed.
				result = 0
			End If

			' If another call stored a value under this key after the TryGetValue check, the
			' update function ignores the old value o and writes this result, so whichever call
			' stores last decides the cached value.
			AverageUniqueConnectedResults.AddOrUpdate(key, result, Function(k, o) result)

		End If

		' This is either the cached value or the one just computed and stored.
		Return result

	End Function
#End Region

#Region "UniqueIgnored"

	''' <summary>
	''' The UniqueIgnored overloads follow the same forwarding scheme but supply the range
	''' themselves. This one passes no filters and the range 0 to Integer.MaxValue, the largest
	''' value an Integer can hold.
	''' </summary>
	Public Function UniqueIgnored() As Integer

		Return UniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	''' <summary>
	''' Each overload without an upper parameter, from here to the single-filter forms, passes 0 as
	''' lower and Integer.MaxValue as upper.
	''' </summary>
	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp) As Integer

		Return UniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As Integer

		Return UniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer

		Return UniqueIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

		Return UniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As Integer

		Return UniqueIgnored(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

		Return UniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

	End Function

	''' <summary>
	''' This three-filter form is split over two lines. Conversation type is the only defaulted
	''' filter, as in the matching AverageUniqueConnected overload.
	''' </summary>
	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill,
		ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType,
		ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

		Return UniqueIgnored(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent,
		ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

		Return UniqueIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
					   ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

	End Function

	''' <summary>
	''' From here down to the single-filter forms the time stamp is Nothing, mirroring the
	''' AverageUniqueConnected overloads that have no time stamp.
	''' </summary>
	Public Function UniqueIgnored(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As Integer

		Return UniqueIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

		Return UniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

		Return UniqueIgnored(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

		Return UniqueIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
												   ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

	End Function

	''' <summary>
	''' These single-filter forms keep the full 0 to Integer.MaxValue range and default every other
	''' slot.
	''' </summary>
	Public Function UniqueIgnored(ByVal agent As GeneralDefinitions.Struct_Agent) As Integer

		Return UniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal conversationType As ConversationType) As Integer

		Return UniqueIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal skill As GeneralDefinitions.Struct_Skill) As Integer

		Return UniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Function UniqueIgnored(ByVal language As GeneralDefinitions.Struct_Language) As Integer

		Return UniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

	End Function

	''' <summary>
	''' The overloads that take upper start here. None of the UniqueIgnored overloads lets the
	''' caller set lower, which is always passed as 0. For example, UniqueIgnored(5) forwards
	''' (Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, 5).
	''' </summary>
	Public Function UniqueIgnored(ByVal upper As Integer) As Integer

		Return UniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

	End Function

	''' <summary>
	''' Each overload from here to the end passes the caller's time stamp and upper and defaults the
	''' filters it omits exactly as the full-range overloads do.
	''' </summary>
	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill,
		ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)

	End Function

	''' <summary>
	''' These forms take time stamp, agent and conversation type plus one more filter; whichever of
	''' skill or language is not supplied is passed as Nothing.
	''' </summary>
	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
		ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, agent, conversationType, skill, Nothing, 0, upper)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, agent, conversationType, Nothing, language, 0, upper)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
		ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, Nothing, conversationType, skill, language, 0, upper)

	End Function

	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)

	End Function

	''' <summary>
	''' This last upper overload takes time stamp, skill and language, with agent and conversation
	''' type defaulted and lower still 0.
	''' </summary>
	Public Function UniqueIgnored(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

		Return UniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)

	End Function

#End Region

End Class
