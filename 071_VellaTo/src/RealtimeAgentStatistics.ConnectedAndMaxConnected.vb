' Counts connected conversations for any mix of time stamp, agent, conversation type, skill and
' language filters, and offers the same filter mixes for the maximum-connected figure. Each
' shorter Connected overload fills every filter it lacks with Nothing, or with
' ConversationType.Undefined for the type, then calls the seven-argument Connected. That method
' builds a RealtimeAgentConversationStatisticsKey and returns the value ConnectedResults already
' holds for it; otherwise it sums TotalConnected(lower, upper) over the histograms from
' getConversationResultData and stores the sum. Each shorter MaxConnected overload fills its gaps
' the same way and calls the seven-argument MaxConnected with lower 0. The
' System.Collections.Concurrent import is compiled only when MCCClientVersion is not defined.
#If Not MCCClientVersion Then
Imports System.Collections.Concurrent
#End If

Partial Public Class RealtimeAgentStatistics

#Region "Fields"

#Region "Number of connected conversations"


#End Region

#End Region

#Region "Methods"

#Region "Number of connected conversations"

    ''' <summary>
    ''' Skill-scoped count for one agent and time stamp: language is passed as Nothing, so the key
    ''' carries no language filter. The caller must always give both lower and upper, because no
    ''' Connected overload supplies a default range.
    ''' </summary>
    Public Function Connected(ByVal timeStamp As TimeStamp, _
                              ByVal agent As GeneralDefinitions.Struct_Agent, _
                              ByVal conversationType As ConversationType, _
                              ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Mirror of the skill overload above with skill and language swapped. Skill becomes Nothing
    ''' and the language goes into the fifth slot of the full call, so the two overloads build
    ''' different keys.
    ''' </summary>
    Public Function Connected(ByVal timeStamp As TimeStamp, _
                                          ByVal agent As GeneralDefinitions.Struct_Agent, _
                                          ByVal conversationType As ConversationType, _
                                          ByVal language As GeneralDefinitions.Struct_Language, _
                                          ByVal lower As Integer, _
                                          ByVal upper As Integer) As Integer
        Return Connected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Drops the agent filter by passing Nothing for it while keeping time stamp, type and skill.
    ''' The count therefore covers whatever data getConversationResultData returns for a key with no
    ''' agent.
    ''' </summary>
    Public Function Connected(ByVal timeStamp As TimeStamp, _
                              ByVal conversationType As ConversationType, _
                              ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Same agentless query as above, with language added. All four filters other than agent reach
    ''' the key unchanged.
    ''' </summary>
    Public Function Connected(ByVal timeStamp As TimeStamp, _
                              ByVal conversationType As ConversationType, _
                              ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal language As GeneralDefinitions.Struct_Language, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agentless, skill-less query: only the time stamp, the conversation type and the language
    ''' narrow the key.
    ''' </summary>
    Public Function Connected(ByVal timeStamp As TimeStamp, _
                              ByVal conversationType As ConversationType, _
                              ByVal language As GeneralDefinitions.Struct_Language, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' No conversation type parameter here, so ConversationType.Undefined is sent in its place.
    ''' Every overload that omits the type uses that same value, which keeps their keys consistent
    ''' with one another.
    ''' </summary>
    Public Function Connected(ByVal timeStamp As TimeStamp, _
                              ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal language As GeneralDefinitions.Struct_Language, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads from here to the block of agentless ones omit the time stamp, which is passed as
    ''' Nothing. Results cached for a time-stamped key therefore never answer these calls, and the
    ''' reverse also holds.
    ''' </summary>
    Public Function Connected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                              ByVal conversationType As ConversationType, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Agent and skill without time stamp or type: timeStamp and language go through as Nothing and
    ''' the type as Undefined.
    ''' </summary>
    Public Function Connected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                              ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Agent and language only. Skill is Nothing and the type is Undefined, so the key is narrowed
    ''' just by the agent and the language.
    ''' </summary>
    Public Function Connected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                              ByVal language As GeneralDefinitions.Struct_Language, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language with no time stamp. ConversationType.Undefined fills the type
    ''' slot.
    ''' </summary>
    Public Function Connected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                              ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal language As GeneralDefinitions.Struct_Language, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, type and skill with no time stamp or language. Both of those go through as Nothing.
    ''' </summary>
    Public Function Connected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                              ByVal conversationType As ConversationType, _
                              ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, type and language; the skill slot is Nothing, which makes this key differ from the
    ''' skill-based overload above.
    ''' </summary>
    Public Function Connected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                              ByVal conversationType As ConversationType, _
                              ByVal language As GeneralDefinitions.Struct_Language, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The fullest overload without a time stamp. Only timeStamp is Nothing; the other four filters
    ''' all reach the key.
    ''' </summary>
    Public Function Connected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                              ByVal conversationType As ConversationType, _
                              ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal language As GeneralDefinitions.Struct_Language, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here on both the time stamp and the agent are Nothing, so the count is not tied to a
    ''' single agent.
    ''' </summary>
    Public Function Connected(ByVal conversationType As ConversationType, _
                              ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type and language only; timeStamp, agent and skill are all Nothing.
    ''' </summary>
    Public Function Connected(ByVal conversationType As ConversationType, _
                              ByVal language As GeneralDefinitions.Struct_Language, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language with no time stamp or agent.
    ''' </summary>
    Public Function Connected(ByVal conversationType As ConversationType, _
                              ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal language As GeneralDefinitions.Struct_Language, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with neither time stamp nor agent; the type is Undefined.
    ''' </summary>
    Public Function Connected(ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal language As GeneralDefinitions.Struct_Language, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single-filter overloads start here; each passes Nothing for the four other reference filters
    ''' and Undefined where the type is absent. This one keeps only the agent.
    ''' </summary>
    Public Function Connected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only the conversation type narrows the key; every other filter is Nothing.
    ''' </summary>
    Public Function Connected(ByVal conversationType As ConversationType, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only the skill narrows the key; the type is Undefined and the rest are Nothing.
    ''' </summary>
    Public Function Connected(ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only the language narrows the key. This is the last Connected overload that forwards to the
    ''' full method below.
    ''' </summary>
    Public Function Connected(ByVal language As GeneralDefinitions.Struct_Language, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer
        Return Connected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every Connected overload ends here. Inside this method the parameter named ConversationType
    ''' shadows the type name, so each use of that name below means the value passed in. The lower
    ''' and upper bounds are part of the key and are also handed to every histogram, so the same
    ''' filters with another range are counted and cached separately.
    ''' </summary>
    Public Function Connected(ByVal timeStamp As TimeStamp, _
                              ByVal agent As GeneralDefinitions.Struct_Agent, _
                              ByVal ConversationType As ConversationType, _
                              ByVal skill As GeneralDefinitions.Struct_Skill, _
                              ByVal language As GeneralDefinitions.Struct_Language, _
                              ByVal lower As Integer, _
                              ByVal upper As Integer) As Integer

        ' Result stays at the Integer default of 0 until TryGetValue or the sum sets it.
        Dim Result As Integer, key As RealtimeAgentConversationStatisticsKey
        ' All seven arguments go into the key, Nothing and Undefined filters included. Two calls
        ' share a cached value only when their keys are equal.
        key = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a hit, TryGetValue writes the stored count into Result and the data is never read
        ' again for that key. Once a key has been stored, later calls with an equal key return
        ' that count.
        If Not ConnectedResults.TryGetValue(key, Result) Then
            ' The lookup receives the whole key, so the filters and the range work together in
            ' choosing which entries come back.
            Dim conversationResultData = getConversationResultData(key)
            ' An empty collection skips the Sum and leads straight to a count of 0.
            If conversationResultData.Count > 0 Then
                ' Each entry adds its histogram's TotalConnected for the same lower and upper.
                ' Example: two entries whose histograms give 3 and 4 for the range yield Result 7.
                Result = conversationResultData.Sum(Function(a) a.Value.ConversationHistogram.TotalConnected(lower, upper))
            Else
                ' A key with no data yields 0. That zero is stored below like any other count, so
                ' an empty key is not looked up again either.
                Result = 0
            End If
            ' The update delegate ignores any value already stored and returns this call's Result.
            ' If two threads miss the cache for the same key together, both compute a sum and the
            ' one written last is kept.
            ConnectedResults.AddOrUpdate(key, Result, Function(akey, val) Result)
        End If
        ' A cache hit and a fresh computation return the same kind of value: the summed count for
        ' this key's filters and range.
        Return Result

    End Function
#End Region

#Region "Maximum number of connected conversations"

    ''' <summary>
    ''' With no arguments, every filter is Nothing, the type is Undefined and the range is 0 to
    ''' Integer.MaxValue. Every MaxConnected overload passes 0 as lower; none lets the caller set
    ''' it.
    ''' </summary>
    Public Function MaxConnected() As Integer
        Return MaxConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Overloads from here to the agent-only ones take no upper bound and pass Integer.MaxValue for
    ''' it. This one narrows only by time stamp.
    ''' </summary>
    Public Function MaxConnected(ByVal timeStamp As TimeStamp) As Integer
        Return MaxConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and agent, with the type Undefined and skill and language Nothing.
    ''' </summary>
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MaxConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and conversation type only; the agent, skill and language are all Nothing.
    ''' </summary>
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType) As Integer
        Return MaxConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Two-filter combinations with a time stamp follow. Each sends Undefined wherever no type is
    ''' given, so MaxConnected and Connected fill their gaps the same way.
    ''' </summary>
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType) As Integer
        Return MaxConnected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, type and skill; language is Nothing and the range is still the full 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxConnected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The agent is Nothing in this group, so the queries below are not limited to one agent.
    ''' </summary>
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxConnected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This group has no time stamp, which is passed as Nothing. It starts with agent and
    ''' conversation type.
    ''' </summary>
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType) As Integer
        Return MaxConnected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent with type and skill, then with type and language, then with all three; only the time
    ''' stamp is Nothing in the last one.
    ''' </summary>
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxConnected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No time stamp and no agent; the type is combined with a skill, a language or both.
    ''' </summary>
    Public Function MaxConnected(ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language only, the type being Undefined.
    ''' </summary>
    Public Function MaxConnected(ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter forms without an upper bound: agent, type, skill and language, each on its own
    ''' with full range.
    ''' </summary>
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MaxConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal conversationType As ConversationType) As Integer
        Return MaxConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxConnected(ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Integer-only form: the caller's value becomes upper while lower stays 0, so the range is 0
    ''' through upper. Every filter is Nothing and the type is Undefined.
    ''' </summary>
    Public Function MaxConnected(ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The overloads below repeat the filter combinations above with a caller-supplied upper in
    ''' place of Integer.MaxValue.
    ''' </summary>
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and type with a caller-supplied upper; skill and language are Nothing.
    ''' </summary>
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and type, plus either a skill or a language, each with the caller's upper.
    ''' </summary>
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agentless, time-stamped combinations of type, skill and language, each bounded by the
    ''' caller's upper.
    ''' </summary>
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MaxConnected(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' No time stamp from here to the end; each overload pairs the agent or other filters with the
    ''' caller's upper.
    ''' </summary>
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent and type, plus a skill, a language or both, bounded by the caller's upper.
    ''' </summary>
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Neither time stamp nor agent; the type plus a skill, a language or both, with the caller's
    ''' upper.
    ''' </summary>
    Public Function MaxConnected(ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxConnected(ByVal conversationType As ConversationType, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MaxConnected(ByVal conversationType As ConversationType, _
                                 ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with the caller's upper, the type being Undefined.
    ''' </summary>
    Public Function MaxConnected(ByVal skill As GeneralDefinitions.Struct_Skill, _
                                 ByVal language As GeneralDefinitions.Struct_Language, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent with an upper bound: unlike the Integer.MaxValue group, no type-only, skill-only or
    ''' language-only overload takes an upper, so those need one of the longer forms.
    ''' </summary>
    Public Function MaxConnected(ByVal agent As GeneralDefinitions.Struct_Agent, _
                                 ByVal upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
#End Region

#End Region

End Class
