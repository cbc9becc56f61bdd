' Supplies the MinUniqueTransferred and AverageUniqueTransferred queries of
' RealtimeAgentStatistics as overload families that fill in defaults and funnel into one
' seven-argument form each, taking a time stamp, agent, conversation type, skill, language and a
' lower and upper bound. Omitted dimensions are passed as Nothing and an omitted conversation type
' as ConversationType.Undefined; in the average family, omitted bounds become 0 and
' Integer.MaxValue. The seven-argument MinUniqueTransferred packs its arguments into a
' RealtimeAgentConversationStatisticsKey and checks the shared MinUniqueTransferredResults cache
' first. Only on a miss does it fetch matching entries through getConversationResultData and take
' the smallest per-entry histogram minimum. That value is then stored under the key, so later
' identical queries reuse it while the entry stays cached.
Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.Linq
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "MinUniqueTransferred"

  ''' <summary>
  ''' Skill-only shortcut. Time stamp, agent and language are passed as Nothing and the conversation
  ''' type as Undefined, while the caller still supplies both bounds. Unlike the average family,
  ''' there is no default range here.
  ''' </summary>
  Public Function MinUniqueTransferred(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Language-only counterpart of the skill shortcut above. Because the other dimensions are filled
  ''' the same way, a call with a given language and bounds always builds the same cache key.
  ''' </summary>
  Public Function MinUniqueTransferred(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' The single place where a minimum is actually computed, and every other MinUniqueTransferred
  ''' overload ends here. The result is an Integer, and when nothing matches it is 0 rather than an
  ''' exception. Callers therefore cannot tell "no data" from a true minimum of zero.
  ''' </summary>
  Public Function MinUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

    ' All seven arguments, including both bounds, go into the key. The same filters with a
    ' different range therefore produce a separate cache entry, and the range is also what is
    ' handed on to each histogram below.
    Dim sampleKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
    Dim result As Integer

    ' On a cache hit, the stored value is returned untouched and no entry data is read, so the
    ' computation below runs only for keys not yet cached.
    If MinUniqueTransferredResults.TryGetValue(sampleKey, result) = False Then

      ' The same key that addresses the cache also selects the data. Whatever
      ' getConversationResultData treats as matching for these filters is what the minimum is
      ' taken over.
      Dim entries As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(sampleKey)

      ' Min on an empty sequence of Integer throws InvalidOperationException, so the empty case
      ' has to be caught before Min is reached.
      If entries.Count > 0 Then

        ' Each matching entry reports its own minimum for the lower and upper range through its
        ' histogram, and the overall result is the smallest of those. For example, entries whose
        ' histograms return 4, 2 and 7 give a result of 2.
        result = entries.Min(Function(entry) entry.Value.ConversationHistogram.MinUniqueTransferred(lower, upper))

      Else

        ' A zero from an empty match is cached by the step below just like a computed minimum.
        ' Later calls with the same key keep returning 0 for as long as that cache entry remains.
        result = 0

      End If

      ' The update delegate ignores the existing key and value and returns this call's result. If
      ' another caller stored the same key between the lookup and this point, its value is
      ' overwritten with the one computed here rather than producing a duplicate-key failure.
      MinUniqueTransferredResults.AddOrUpdate(sampleKey, result, Function(__, ___) result)

    End If

    ' On a miss this is the freshly computed and stored value, and on a hit it is the value read
    ' by TryGetValue.
    Return result

  End Function

#End Region

#Region "AverageUniqueTransferred"

  ''' <summary>
  ''' With no arguments, every dimension is left open and the full range 0 to Integer.MaxValue is
  ''' used. Every overload in this family without bound parameters applies that same range.
  ''' </summary>
  Public Function AverageUniqueTransferred() As Double
    Return AverageUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Overloads from here to the next group take a time stamp first and add one or more of agent,
  ''' conversation type, skill and language. Each omitted one is filled with Nothing, or with
  ''' Undefined for the conversation type.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The parameter types decide which overload VB picks, so a call with a time stamp and an agent
  ''' binds here rather than to the skill or language variants.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Double
    Return AverageUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The conversation type is passed through unchanged. Passing ConversationType.Undefined
  ''' explicitly gives exactly the same forwarded arguments as the plain time stamp overload above.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp and agent combined with exactly one further dimension. Each overload in this run
  ''' fills the remaining slots with Nothing or Undefined.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Double
    Return AverageUniqueTransferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Double
    Return AverageUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Every dimension except the conversation type, which stays Undefined. To restrict the
  ''' conversation type as well, call the seven-argument form directly.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp, agent and conversation type together with skill or language. No overload in this
  ''' family takes the time stamp and all four dimensions without bounds, so that case also has to
  ''' go through the seven-argument form.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
    Return AverageUniqueTransferred(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp without an agent but with a conversation type. Agent is forwarded as Nothing and
  ''' the remaining dimensions are filled as given.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Overloads from here on omit the time stamp, which is forwarded as Nothing. Otherwise they
  ''' mirror the time-stamped combinations above.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Double
    Return AverageUniqueTransferred(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Double
    Return AverageUniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
    Return AverageUniqueTransferred(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Conversation type combined with skill, language or both, with no time stamp and no agent. Both
  ''' of those are forwarded as Nothing.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Single-dimension overloads. Each fixes one filter and forwards Nothing or Undefined for all
  ''' others, together with the default range.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent) As Double
    Return AverageUniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal conversationType As ConversationType) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal skill As Struct_Skill) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageUniqueTransferred(ByVal language As Struct_Language) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' A single Integer argument is always taken as the upper bound, and the lower bound is fixed at
  ''' 0. This contrasts with the two-Integer overload further down, where the first value is the
  ''' lower bound.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Overloads from here to the lower-and-upper group repeat the earlier filter combinations with a
  ''' caller-supplied upper bound. In each of them the lower bound stays 0.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent, skill and language with an upper bound. The conversation type is forced to
  ''' Undefined, as in the matching unbounded overload.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, conversationType, Nothing, language, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, conversationType, skill, language, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Same combinations as above, but without a time stamp, so Nothing is forwarded in its place and
  ''' the upper bound still pairs with a lower bound of 0.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, agent, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, agent, conversationType, Nothing, language, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, agent, conversationType, skill, language, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, conversationType, skill, language, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Single-dimension overloads with an upper bound. Pass Integer.MaxValue to get the same
  ''' arguments as the corresponding unbounded overload.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal agent As Struct_Agent, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal language As Struct_Language, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Two Integer arguments are read as lower then upper, in that order, and are forwarded as given.
  ''' This overload does nothing to ensure lower is not greater than upper.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Overloads with both bounds exist only for the no-filter case and for combinations that start
  ''' with a time stamp. Other combinations that need a lower bound must call the seven-argument
  ''' form.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent, skill and language with both bounds. The conversation type is again left as
  ''' Undefined.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, agent, conversation type and skill with both bounds. Language is forwarded as
  ''' Nothing, which makes this the widest overload in the family short of the seven-argument form
  ''' itself.
  ''' </summary>
  Public Function AverageUniqueTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    Return AverageUniqueTransferred(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
  End Function

#End Region

End Class
