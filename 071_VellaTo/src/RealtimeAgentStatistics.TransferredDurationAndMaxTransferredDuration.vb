' Computes transferred-duration figures for realtime agent statistics, filtered by any mix of time
' stamp, agent, conversation type, skill and language, plus a lower and upper bound. Every
' TransferredDuration overload forwards to the seven-argument form. That form packs its arguments
' into a RealtimeAgentConversationStatisticsKey and returns the value already stored under that
' key in TransferredDurationResults. Otherwise it sums the transferred duration over the entries
' that getConversationResultData yields for the key, and stores the sum. The
' MaxTransferredDuration overloads fill the dimensions they do not take with Nothing or
' ConversationType.Undefined, then forward to a seven-argument MaxTransferredDuration with lower 0
' and upper either Integer.MaxValue or the caller's value.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region " TransferredDuration "

	''' <summary>
	''' Only the seven-argument form of TransferredDuration accepts a time stamp. Every shorter
	''' overload, starting with this one, passes Nothing for it, so the key it builds never carries
	''' a caller's time stamp. This overload also leaves language as Nothing.
	''' </summary>
	Public Function TransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return TransferredDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
	End Function

	''' <summary>
	''' This overload differs from the one above only in the type of its third argument, so the
	''' compiler picks between them by that type. A literal Nothing in that position matches both
	''' and gives an ambiguous call, so a caller wanting neither filter must use the agent-only
	''' overload.
	''' </summary>
	Public Function TransferredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return TransferredDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' With all three of agent, skill and language supplied, only the time stamp is left as Nothing
	''' when the key is built.
	''' </summary>
	Public Function TransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return TransferredDuration(Nothing, agent, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' This overload and the next two take no agent and pass Nothing in its place. Otherwise they
	''' mirror the three agent overloads above, with the same choice of skill, language or both.
	''' </summary>
	Public Function TransferredDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return TransferredDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
	End Function

	Public Function TransferredDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return TransferredDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
	End Function

	Public Function TransferredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return TransferredDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
	End Function

	''' <summary>
	''' No conversation type is taken here. ConversationType.Undefined fills that slot, which is the
	''' same value every MaxTransferredDuration overload without a conversationType parameter
	''' passes.
	''' </summary>
	Public Function TransferredDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return TransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
	End Function

	''' <summary>
	''' This overload and the next three each set a single dimension. Agent, ConversationType, skill
	''' and language are distinct parameter types, so a call such as TransferredDuration(x, 0, 60)
	''' resolves by the type of x alone. Because the bounds are always explicit in this family,
	''' every call states its range.
	''' </summary>
	Public Function TransferredDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
		Return TransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
	End Function

	''' <summary>
	''' Passing ConversationType.Undefined here forwards exactly the same arguments as leaving
	''' conversation type unset. The call then differs from a fully unfiltered one only in the
	''' bounds.
	''' </summary>
	Public Function TransferredDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
		Return TransferredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
	End Function

	Public Function TransferredDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
		Return TransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
	End Function

	Public Function TransferredDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		Return TransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
	End Function

	''' <summary>
	''' Holds the only logic in the TransferredDuration family. It looks in
	''' TransferredDurationResults first and returns a hit unchanged. On a miss it totals the
	''' per-entry transferred durations for the key, stores the total and returns it. The parameter
	''' named ConversationType shares its name with its type; Visual Basic ignores case, so inside
	''' this method that name refers to the parameter.
	''' </summary>
	Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
		' The key carries all seven arguments, including lower and upper. It serves both as the
		' cache key and as the filter passed to getConversationResultData, so both always see the
		' same criteria.
		Dim Key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
		' Stays at TimeSpan's default until TryGetValue fills it on a hit, or one of the two
		' branches below assigns it on a miss.
		Dim Result As TimeSpan

		' A hit returns immediately without consulting getConversationResultData, so the value
		' reflects the data as it stood when it was stored. This method only adds or overwrites
		' entries and never removes any.
		If TransferredDurationResults.TryGetValue(Key, Result) = False Then
			' The result is typed only as IEnumerable, so the Count check and the Sum below each
			' enumerate it separately.
			Dim StatisticsData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = Me.getConversationResultData(Key)

			' An empty sequence takes the else branch and yields TimeSpan.Zero. That zero is then
			' cached like any other result, so later calls with the same key return zero without
			' asking getConversationResultData again.
			If StatisticsData.Count > 0 Then
				' Each entry's histogram is asked for its transferred duration between lower and
				' upper, and the ticks are added as Long values before being turned back into a
				' TimeSpan. For example, entries of 90 s and 30 s give 900,000,000 + 300,000,000 =
				' 1,200,000,000 ticks, which is two minutes. Enumerable.Sum over Long is checked,
				' so a total beyond Long.MaxValue ticks throws OverflowException rather than
				' wrapping.
				Result = New TimeSpan(StatisticsData.Sum(Function(x) x.Value.ConversationHistogram.TransferredDuration(lower, upper).Ticks))
			Else
				' Reached when no entries match the key, so a filter that selects nothing reports
				' zero rather than failing.
				Result = TimeSpan.Zero
			End If

			' The update delegate ignores both of its arguments and returns this call's Result. If
			' another thread stored a value for the same key between TryGetValue and this line,
			' that value is replaced by this thread's sum.
			TransferredDurationResults.AddOrUpdate(Key, Result, Function(UnUsed, UnUsed2) Result)
		End If

		' Returns the cached value on a hit or the freshly computed sum on a miss. Either way the
		' caller cannot tell which path was taken.
		Return Result
	End Function

#End Region

#Region " MaxTransferredDuration "

#Region " MaxTransferredDuration() "

	''' <summary>
	''' Leaves every dimension unset and spans 0 to Integer.MaxValue, the widest range an Integer
	''' upper bound allows. MaxTransferredDuration(Integer.MaxValue) forwards exactly the same
	''' arguments.
	''' </summary>
	Public Function MaxTransferredDuration() As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp) "

	''' <summary>
	''' From here to the (timeStamp, skill, language) overload, each form passes the caller's time
	''' stamp and keeps the full 0 to Integer.MaxValue range. Any dimension not named in the
	''' signature is sent as Nothing, or as ConversationType.Undefined for the conversation type.
	''' </summary>
	Public Function MaxTransferredDuration(timeStamp As TimeStamp) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, conversationType) "

	''' <summary>
	''' MaxTransferredDuration(ts, ConversationType.Undefined) forwards the same seven arguments as
	''' MaxTransferredDuration(ts), so both calls give the same result.
	''' </summary>
	Public Function MaxTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Skill) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, language) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, conversationType) "

	''' <summary>
	''' The two-filter forms that follow pair the time stamp with two of the four dimensions. The
	''' conversation type, when absent, is always sent as Undefined rather than Nothing.
	''' </summary>
	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, Skill) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, Skill, Language) "

	''' <summary>
	''' No overload in this family takes a time stamp together with agent, conversation type, skill
	''' and language without an upper bound. Such a call has to go through the seven-argument form
	''' directly.
	''' </summary>
	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, Language) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, conversationType, Skill) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, conversationType, language) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, conversationType, Skill) "

	''' <summary>
	''' Unlike the agent forms above, these time-stamp overloads leave agent as Nothing while still
	''' filtering by conversation type, skill or language.
	''' </summary>
	Public Function MaxTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, conversationType, Skill, Language) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, conversationType, Language) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Skill, Language) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(Agent, conversationType) "

	''' <summary>
	''' From here to MaxTransferredDuration(language), the overloads take no time stamp and send
	''' Nothing for it, while keeping the full 0 to Integer.MaxValue range. These are the same
	''' defaults the TransferredDuration overloads use for the time stamp.
	''' </summary>
	Public Function MaxTransferredDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(Agent, Skill) "

	Public Function MaxTransferredDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(Agent, language) "

	Public Function MaxTransferredDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(Agent, Skill, Language) "

	Public Function MaxTransferredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(Agent, conversationType, Skill) "

	Public Function MaxTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(Agent, conversationType, language) "

	Public Function MaxTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(Agent, conversationType, Skill, language) "

	''' <summary>
	''' This is the only form without a time stamp that sets all four remaining dimensions. It
	''' differs from the seven-argument call solely by the Nothing time stamp and the fixed bounds.
	''' </summary>
	Public Function MaxTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(conversationType, Skill) "

	Public Function MaxTransferredDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(conversationType, Language) "

	Public Function MaxTransferredDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(conversationType, Skill, Language) "

	Public Function MaxTransferredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(Skill, Language) "

	Public Function MaxTransferredDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(Agent) "

	''' <summary>
	''' The single-dimension forms here and below are told apart by parameter type alone. That is
	''' why MaxTransferredDuration(agent) and MaxTransferredDuration(upper) can coexist: one takes a
	''' Struct_Agent, the other an Integer.
	''' </summary>
	Public Function MaxTransferredDuration(agent As Struct_Agent) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(conversationType) "

	Public Function MaxTransferredDuration(conversationType As ConversationType) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(Skill) "

	Public Function MaxTransferredDuration(skill As Struct_Skill) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(language) "

	Public Function MaxTransferredDuration(language As Struct_Language) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
	End Function

#End Region

#Region " MaxTransferredDuration(upper) "

	''' <summary>
	''' The remaining overloads let the caller set only the upper bound; lower stays fixed at 0. For
	''' example, MaxTransferredDuration(300) forwards (Nothing, Nothing, Undefined, Nothing,
	''' Nothing, 0, 300). A negative upper is passed on unchanged, since nothing here checks it
	''' against lower.
	''' </summary>
	Public Function MaxTransferredDuration(upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, upper) "

	''' <summary>
	''' The time-stamp forms that take an upper bound mirror the unbounded time-stamp overloads
	''' above one for one, with upper replacing Integer.MaxValue as the last argument.
	''' </summary>
	Public Function MaxTransferredDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, upper) "

	''' <summary>
	''' An agent argument and an Integer upper bound differ in type, so this overload is never
	''' confused with MaxTransferredDuration(timeStamp, upper) at compile time.
	''' </summary>
	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, conversationType, upper) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Skill, upper) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, language, upper) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, conversationType, upper) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, Skill, upper) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, Skill, Language, upper) "

	''' <summary>
	''' As in the unbounded family, no time-stamp overload with an upper bound sets all four
	''' dimensions at once. This one omits conversation type and sends Undefined for it.
	''' </summary>
	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, language, upper) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, conversationType, Skill, upper) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Agent, conversationType, language, upper) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, conversationType, Skill, upper) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, conversationType, Skill, language, upper) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, conversationType, language, upper) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(timeStamp, Skill, language, upper) "

	Public Function MaxTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(agent, conversationType, upper) "

	''' <summary>
	''' From here to the end, the bounded overloads take no time stamp and send Nothing for it, with
	''' lower fixed at 0 and the caller's upper as the last argument.
	''' </summary>
	Public Function MaxTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(agent, Skill, upper) "

	Public Function MaxTransferredDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(agent, language, upper) "

	Public Function MaxTransferredDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(agent, Skill, language, upper) "

	Public Function MaxTransferredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(agent, conversationType, Skill, upper) "

	Public Function MaxTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(agent, conversationType, language, upper) "

	Public Function MaxTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(agent, conversationType, Skill, language, upper) "

	''' <summary>
	''' This is the widest bounded form without a time stamp: every dimension comes from the caller,
	''' and only the time stamp and the lower bound of 0 are fixed.
	''' </summary>
	Public Function MaxTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, conversationType, skill, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(conversationType, Skill, upper) "

	Public Function MaxTransferredDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(conversationType, language, upper) "

	Public Function MaxTransferredDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(conversationType, Skill, language, upper) "

	Public Function MaxTransferredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(Skill, language, upper) "

	Public Function MaxTransferredDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(agent, upper) "

	''' <summary>
	''' The single-dimension bounded forms below need two arguments, so
	''' MaxTransferredDuration(agent, 60) cannot be mistaken for MaxTransferredDuration(agent). The
	''' Integer in second place selects the bounded version.
	''' </summary>
	Public Function MaxTransferredDuration(agent As Struct_Agent, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(conversationType, upper) "

	Public Function MaxTransferredDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(Skill, upper) "

	Public Function MaxTransferredDuration(skill As Struct_Skill, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
	End Function

#End Region

#Region " MaxTransferredDuration(language, upper) "

	''' <summary>
	''' This is the last overload. Like every other bounded form, it forwards the caller's upper
	''' unchanged and supplies no lower bound other than 0.
	''' </summary>
	Public Function MaxTransferredDuration(language As Struct_Language, upper As Integer) As TimeSpan
		Return MaxTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
	End Function

#End Region

#End Region

End Class
