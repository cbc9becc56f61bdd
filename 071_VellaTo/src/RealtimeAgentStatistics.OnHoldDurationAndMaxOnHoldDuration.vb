' Provides the OnHoldDuration and MaxOnHoldDuration query overloads of RealtimeAgentStatistics,
' letting callers filter by any mix of timestamp, agent, conversation type, skill, language and an
' integer lower and upper bound. Each shorter OnHoldDuration overload fills the filters it does
' not take with Nothing, ConversationType.Undefined or a lower bound of 0, then forwards to the
' seven-argument OnHoldDuration. That overload builds a RealtimeAgentConversationStatisticsKey and
' checks the shared OnHoldDurationResults cache; on a miss it sums the hold time of the matching
' conversation entries and stores the total. The MaxOnHoldDuration overloads follow the same
' forwarding pattern into a seven-argument MaxOnHoldDuration, defaulting the range to 0 through
' Integer.MaxValue unless an upper bound is given. Results are cached per key, so calls that
' differ in any filter or bound are computed and stored separately.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region "OnHoldDuration"

#Region " {timestamp, agent, language, skill, lower, upper}"

#Region "Using Single Parameter"

  ''' <summary>
  ''' Returns total OnHold duration for a specified Skill and Language in a certain Interval.
  ''' </summary>
  ''' <param name="skill">Skill</param>
  ''' <param name="language">Language</param>
  ''' <param name="upper">Upper bound of the interval</param>
  ''' <returns>Total OnHold Duration as TimeSpan</returns>
  Public Function OnHoldDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

    ' The lower bound is fixed at 0, so the interval runs from 0 to upper. Timestamp and agent go
    ' into the key as Nothing; for example OnHoldDuration(ConversationType value, skill, language,
    ' 300) becomes the arguments (Nothing, Nothing, that type, skill, language, 0, 300).
    Return OnHoldDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)

  End Function

  Public Function OnHoldDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

    ' With no conversation type supplied, ConversationType.Undefined fills that slot. Apart from
    ' the conversation type, this builds the same arguments as the overload above.
    Return OnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)

  End Function

  ''' <summary>
  ''' Only the agent filter and upper bound are given; lower is 0. The three-argument form
  ''' OnHoldDuration(agent, lower, upper) further down builds identical arguments when its lower is
  ''' 0.
  ''' </summary>
  Public Function OnHoldDuration(agent As Struct_Agent, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' Filters only by conversation type over 0 to upper; every other filter slot is Nothing.
  ''' </summary>
  Public Function OnHoldDuration(conversationType As ConversationType, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' Filters only by skill over 0 to upper, with ConversationType.Undefined and Nothing for the
  ''' remaining slots.
  ''' </summary>
  Public Function OnHoldDuration(skill As Struct_Skill, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' Filters only by language over 0 to upper, with ConversationType.Undefined and Nothing for the
  ''' remaining slots.
  ''' </summary>
  Public Function OnHoldDuration(language As Struct_Language, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

  End Function

#End Region

#Region "Using Two Parameters"

  ''' <summary>
  ''' With every filter left open, lower and upper are the only parts of the key that vary, so each
  ''' distinct pair, such as (0, 60) and (60, 120), gets its own cached total.
  ''' </summary>
  Public Function OnHoldDuration(lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The timestamp is passed through unchanged into the first key slot; agent, skill and language
  ''' stay Nothing and the conversation type is Undefined.
  ''' </summary>
  Public Function OnHoldDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Combines timestamp and agent with an explicit interval; the conversation type defaults to
  ''' Undefined.
  ''' </summary>
  Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Combines timestamp and conversation type with an explicit interval; agent, skill and language
  ''' are Nothing.
  ''' </summary>
  Public Function OnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Combines timestamp and skill with an explicit interval; agent and language are Nothing.
  ''' </summary>
  Public Function OnHoldDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Combines timestamp and language with an explicit interval; agent and skill are Nothing.
  ''' </summary>
  Public Function OnHoldDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function

#End Region

#Region "Using Three Parameters"

  ''' <summary>
  ''' From here on, each overload passes its arguments into the same positional slots of the
  ''' seven-argument call. Only the omitted slots differ, getting Nothing or
  ''' ConversationType.Undefined.
  ''' </summary>
  Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

  End Function

  Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Supplies every filter except the conversation type, which becomes Undefined.
  ''' </summary>
  Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

  End Function

  Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' Language is the only filter left as Nothing here.
  ''' </summary>
  Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Skill is the only filter left as Nothing here.
  ''' </summary>
  Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)

  End Function

  Public Function OnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Agent is the only filter left as Nothing here.
  ''' </summary>
  Public Function OnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)

  End Function

  Public Function OnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' Timestamp, skill and language are set; agent is Nothing and the conversation type is
  ''' Undefined.
  ''' </summary>
  Public Function OnHoldDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

  End Function

#End Region

#Region "Using Four Parameters"

  ''' <summary>
  ''' Overloads without a timestamp pass Nothing in the first slot, so their keys differ from any
  ''' timestamped query even when the other filters match.
  ''' </summary>
  Public Function OnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

  End Function

  Public Function OnHoldDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function

  Public Function OnHoldDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' Everything but the timestamp and conversation type is supplied.
  ''' </summary>
  Public Function OnHoldDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

  End Function

  Public Function OnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)

  End Function

  Public Function OnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' Every filter except the timestamp is supplied; this is the fullest overload that omits the
  ''' timestamp.
  ''' </summary>
  Public Function OnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, agent, conversationType, skill, language, lower, upper)

  End Function

  Public Function OnHoldDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

  End Function

  Public Function OnHoldDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' Agent and timestamp are Nothing; conversation type, skill and language are all applied.
  ''' </summary>
  Public Function OnHoldDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)

  End Function

  ''' <summary>
  ''' Skill and language are set with an explicit interval; the conversation type is Undefined.
  ''' </summary>
  Public Function OnHoldDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

  End Function

#End Region

#Region "Using Five Parameters"

  ''' <summary>
  ''' Takes an explicit lower bound, unlike OnHoldDuration(agent, upper), which always starts at 0.
  ''' </summary>
  Public Function OnHoldDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Takes an explicit lower bound, unlike OnHoldDuration(conversationType, upper), which always
  ''' starts at 0.
  ''' </summary>
  Public Function OnHoldDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Takes an explicit lower bound, unlike OnHoldDuration(skill, upper), which always starts at 0.
  ''' </summary>
  Public Function OnHoldDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Takes an explicit lower bound, unlike OnHoldDuration(language, upper), which always starts at
  ''' 0.
  ''' </summary>
  Public Function OnHoldDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    Return OnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function

#End Region

#Region "Using Six Parameters"

  ''' <summary>
  ''' Returns total OnHold duration in a specified time interval for a given Timestamp, Agent, ConversationType, Skill and Language within a certain Interval.
  ''' </summary>
  ''' <param name="timeStamp">Timestamp</param>
  ''' <param name="agent">Agent</param>
  ''' <param name="ConversationType">ConversationType</param>
  ''' <param name="skill">Skill</param>
  ''' <param name="language">Language</param>
  ''' <param name="lower">LowerBound of the Interval</param>
  ''' <param name="upper">UpperBound of the Interval</param>
  Public Function OnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

    ' The key holds all seven values, including the interval bounds. Two queries share a cache
    ' entry only when the key treats every field as equal.
    Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

    Dim result As TimeSpan

    Dim conversationResult As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))

    ' A cache hit returns the stored total with no recomputation. This method never refreshes an
    ' existing entry; it recomputes only when the key is absent.
    If Not OnHoldDurationResults.TryGetValue(key, result) Then
      ' key not yet known, we have to lookup result
      conversationResult = getConversationResultData(key)
      ' The sequence is enumerated once by Count and again by Sum, so getConversationResultData's
      ' result is walked twice on a miss.
      If conversationResult.Count > 0 Then
        ' Each matching entry's histogram reports its own on-hold TimeSpan for the same lower and
        ' upper bounds, and their Ticks are added as Long. For example, entries of 30 s
        ' (300,000,000 ticks) and 45 s (450,000,000 ticks) give 750,000,000 ticks, which is 75 s.
        ' Enumerable.Sum over Long values throws OverflowException if the total exceeds
        ' Long.MaxValue.
        result = New TimeSpan(conversationResult.Sum(Function(x) x.Value.ConversationHistogram.OnHoldDuration(lower, upper).Ticks))
      Else
        ' When no entry matches, the total is zero. That zero is cached like any other result, so
        ' later calls with the same key also return zero without a lookup.
        result = TimeSpan.Zero
      End If
      ' If another thread stored this key between the failed TryGetValue and this line, the update
      ' delegate ignores the stored value and writes this call's result instead. Two threads that
      ' miss at the same time can therefore both compute the total, and the last writer wins.
      OnHoldDurationResults.AddOrUpdate(key, result, Function(onHoldKey, onHoldValue) result)
    End If

    ' Returns either the cached value found by TryGetValue or the total just computed and stored.
    Return result

  End Function

#End Region

#End Region

#Region " No Parameters"

  ''' <summary>
  ''' With no arguments, every filter is left open and the range spans 0 through Integer.MaxValue,
  ''' the widest interval an Integer bound allows.
  ''' </summary>
  Public Function MaxOnHoldDuration() As TimeSpan

    Return MaxOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

#End Region

#Region " {timestamp}"

#Region "Using No Parameters"

  ''' <summary>
  ''' Only the timestamp is applied; the range still defaults to 0 through Integer.MaxValue.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

#End Region

#Region "Using Single Parameter"

  ''' <summary>
  ''' Timestamp and agent are applied; the conversation type is Undefined and the range is the full
  ''' 0 to Integer.MaxValue.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Timestamp and conversation type are applied; agent, skill and language are Nothing.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Timestamp and skill are applied with the full default range.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Timestamp and language are applied with the full default range.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function

#End Region

#Region "Using Two Parameters"

  ''' <summary>
  ''' As with OnHoldDuration, each slot the caller omits gets Nothing or ConversationType.Undefined,
  ''' and none of these overloads lets the caller narrow the range.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Every filter but the conversation type is supplied, over the full range.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Language is the only filter left as Nothing here.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Agent is the only filter left as Nothing here.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Timestamp, skill and language are set; agent is Nothing and the conversation type is
  ''' Undefined.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function

#End Region

#Region "Using Three Parameters"

  ''' <summary>
  ''' From here the timestamp slot is Nothing, while the listed filters are applied over 0 through
  ''' Integer.MaxValue.
  ''' </summary>
  Public Function MaxOnHoldDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan

    Return MaxOnHoldDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan

    Return MaxOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Agent, skill and language are applied; timestamp is Nothing and the conversation type is
  ''' Undefined.
  ''' </summary>
  Public Function MaxOnHoldDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

    Return MaxOnHoldDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Every filter except the timestamp is supplied, over the full range.
  ''' </summary>
  Public Function MaxOnHoldDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

    Return MaxOnHoldDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Only skill and language are applied, over the full range.
  ''' </summary>
  Public Function MaxOnHoldDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function

#End Region

#Region "Using Four Parameters"

  ''' <summary>
  ''' Single-filter overloads: exactly one of agent, conversation type, skill or language is
  ''' applied, with no timestamp and the full range.
  ''' </summary>
  Public Function MaxOnHoldDuration(agent As Struct_Agent) As TimeSpan

    Return MaxOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(conversationType As ConversationType) As TimeSpan

    Return MaxOnHoldDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(skill As Struct_Skill) As TimeSpan

    Return MaxOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function

  Public Function MaxOnHoldDuration(language As Struct_Language) As TimeSpan

    Return MaxOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function

#End Region

#Region "Using Five Parameters"

  ''' <summary>
  ''' The only overload group here that narrows the range, and only from the top: lower stays 0 and
  ''' upper is the caller's value. For example, MaxOnHoldDuration(120) forwards (Nothing, Nothing,
  ''' Undefined, Nothing, Nothing, 0, 120).
  ''' </summary>
  Public Function MaxOnHoldDuration(upper As Integer) As TimeSpan

    Return MaxOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' Applies a timestamp together with the 0 to upper range.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' Applies timestamp and agent together with the 0 to upper range.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' Applies timestamp and conversation type together with the 0 to upper range.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' Applies timestamp and skill together with the 0 to upper range; agent and language are
  ''' Nothing.
  ''' </summary>
  Public Function MaxOnHoldDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan

    Return MaxOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

  End Function

#End Region

#End Region

#End Region

End Class
