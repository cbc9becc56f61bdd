' Answers queries for the smallest transferred count in the realtime conversation statistics,
' filtered by any mix of time stamp, agent, conversation type, skill and language, plus a lower
' and an upper bound. It also offers AverageTransferred entry points with the same filters. Every
' MinTransferred overload fills the filters it does not take with Nothing, or
' ConversationType.Undefined for the type, and uses 0 where no lower bound is taken, then calls
' the seven-argument MinTransferred. That method turns the seven values into a
' RealtimeAgentConversationStatisticsKey, which serves as the cache key in MinTransferredResults
' and as the argument handed to getConversationResultData. The AverageTransferred overloads here
' forward the same way to a seven-argument AverageTransferred, fixing the range at 0 to
' Integer.MaxValue.
Option Strict On
Option Explicit On

Imports VellaTo.GeneralDefinitions
Imports ProtoBuf
Imports System.Runtime.CompilerServices
Imports System.Data.Linq
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

#Region "Transferred"

  ''' <summary>
  ''' The first family of overloads, down to the one taking skill and language, always passes lower
  ''' as 0, so callers give only the upper bound. The defaults reach the key exactly as if the
  ''' caller had written them out in a direct seven-argument call.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Only the agent replaces its default here; conversation type stays Undefined, and skill and
  ''' language stay Nothing.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Passing ConversationType.Undefined to this overload makes the same core call as
  ''' MinTransferred(timeStamp, upper), because Undefined is also the default used there.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Passing a skill of Nothing here reproduces the core call of MinTransferred(timeStamp, upper),
  ''' since Nothing is the default for skill.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Two filters plus a time stamp; skill and language remain Nothing, so the query is not narrowed
  ''' by them in the key.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Three filters are set and only the conversation type is defaulted to Undefined.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Agent, type and skill are set; language is the only filter left at Nothing.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, conversationType, Nothing, language, 0, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Type, skill and language are set; the agent is passed as Nothing.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
                                 ByVal language As Struct_Language, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, conversationType, skill, language, 0, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Skill and language with a time stamp; agent is Nothing and type is Undefined.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' From here to the language-only overload, the time stamp is passed as Nothing, while the other
  ''' defaults and the lower bound of 0 follow the pattern above.
  ''' </summary>
  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' This is the fullest filter set without a time stamp: all four filters are given and only
  ''' timeStamp is defaulted.
  ''' </summary>
  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
                                 ByVal language As Struct_Language, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, conversationType, skill, language, 0, upper)
  End Function

  Public Function MinTransferred(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function MinTransferred(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
  End Function

  Public Function MinTransferred(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, conversationType, skill, language, 0, upper)
  End Function

  Public Function MinTransferred(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Single-filter overloads without a time stamp start here; each leaves four of the five filter
  ''' positions at their defaults.
  ''' </summary>
  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  Public Function MinTransferred(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function MinTransferred(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Passing a language of Nothing here yields the same core call as MinTransferred(skill, upper)
  ''' with a skill of Nothing: every filter is defaulted and the bounds are (0, upper).
  ''' </summary>
  Public Function MinTransferred(ByVal language As Struct_Language, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Only the bounds are given and every filter is defaulted. The key then differs from other
  ''' unfiltered queries only in lower and upper.
  ''' </summary>
  Public Function MinTransferred(ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' The second family mirrors the first one overload for one, but passes the caller's lower bound
  ''' instead of 0. For example, MinTransferred(timeStamp, 0, upper) makes exactly the core call of
  ''' MinTransferred(timeStamp, upper).
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Same as the agent-and-type overload of the first family, except that the lower bound comes
  ''' from the caller.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' The declaration is split over three lines, but the arguments are still forwarded in core
  ''' order: timeStamp, agent, Undefined, skill, language, lower, upper.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Agent, type and skill with both bounds; language is passed as Nothing.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, agent, conversationType, Nothing, language, lower, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
                                 ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Type, skill and language with both bounds; the agent is passed as Nothing.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
                                 ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, conversationType, skill, language, lower, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
  End Function

  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Bounded overloads without a time stamp start here and pass timeStamp as Nothing in the first
  ''' position of the core call.
  ''' </summary>
  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Every filter except the time stamp is given, together with both bounds.
  ''' </summary>
  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
                                 ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, conversationType, skill, language, lower, upper)
  End Function

  Public Function MinTransferred(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MinTransferred(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
  End Function

  Public Function MinTransferred(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, conversationType, skill, language, lower, upper)
  End Function

  Public Function MinTransferred(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Single-filter bounded overloads follow; each keeps the caller's lower and upper and defaults
  ''' the other four filters.
  ''' </summary>
  Public Function MinTransferred(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  Public Function MinTransferred(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MinTransferred(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' This is the last MinTransferred overload that forwards; the next one is the core that all of
  ''' them reach.
  ''' </summary>
  Public Function MinTransferred(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
    Return MinTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Core calculation that every MinTransferred overload ends in. The seven arguments become one
  ''' cache key. On a miss, the smallest transferred count among the matching conversation entries is
  ''' computed, stored and returned. On a hit, the stored value is returned without looking at
  ''' current data.
  ''' </summary>
  Public Function MinTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Integer
    ' Result defaults to 0. TryGetValue overwrites it on a hit, and on a miss one of the branches
    ' below always assigns it before it is stored.
    Dim Result As Integer
    ' The same key object is used both to look up the cache and to select data through
    ' getConversationResultData. A cached value is therefore tied to exactly the arguments that
    ' selected its data, including lower and upper.
    Dim Key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
    ' On a hit nothing below runs. A value cached for a key, including a 0 cached when nothing
    ' matched, is returned again for that key and is not recomputed by this code.
    If Not Me.MinTransferredResults.TryGetValue(Key, Result) Then
      ' The whole key is handed over, and the result is used as a collection of key/entry pairs
      ' whose Count and Min are taken below.
      Dim TransferredResults = Me.getConversationResultData(Key)

      ' The Count check guards Min. LINQ Min over an empty sequence with an Integer selector
      ' throws InvalidOperationException, so an empty match is answered with 0 instead.
      If TransferredResults.Count > 0 Then
        ' Each matching entry contributes its own histogram minimum, and the result is the
        ' smallest of those. For example, entries whose MinTotalTransferred returns 3, 1 and 4
        ' give 1.
        Result = TransferredResults.Min(
          Function(x As KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))
            ' The same lower and upper bounds are passed unchanged to every entry's histogram, so
            ' how the range is applied is decided by MinTotalTransferred, not here.
            Return x.Value.ConversationHistogram.MinTotalTransferred(lower, upper)
          End Function)
      Else
        ' 0 is also the answer when no entry matches, so a caller cannot tell "no matching
        ' entries" apart from entries whose minimum really is 0.
        Result = 0
      End If

      ' AddOrUpdate inserts the result. If another caller stored a value for this key after the
      ' lookup, it is replaced, because the update function ignores both of its arguments and
      ' returns this call's Result.
      Me.MinTransferredResults.AddOrUpdate(Key, Result,
                                           Function(Dummy, OldValue) Result)
    End If

    ' On a miss the returned value is this call's own computation, even if another caller replaces
    ' the cached value afterwards.
    Return Result
  End Function

  ''' <summary>
  ''' All filters are defaulted and the range is fixed at 0 to Integer.MaxValue, the widest range
  ''' from 0 that an Integer allows. None of the AverageTransferred overloads here accept bounds
  ''' from the caller.
  ''' </summary>
  Public Function AverageTransferred() As Double
    Return AverageTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' The time-stamp overloads use the same filter defaults as MinTransferred, Nothing and
  ''' ConversationType.Undefined, but always pass the fixed range.
  ''' </summary>
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp) As Double
    Return AverageTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Double
    Return AverageTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Passing ConversationType.Undefined here produces the same seven-argument call as
  ''' AverageTransferred(timeStamp).
  ''' </summary>
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
    Return AverageTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
    Return AverageTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
    Return AverageTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent and type with a time stamp; skill and language are Nothing and the range stays 0 to
  ''' Integer.MaxValue.
  ''' </summary>
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Double
    Return AverageTransferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Double
    Return AverageTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent, skill and language are set; only the conversation type is defaulted to Undefined.
  ''' </summary>
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
    Return AverageTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Double
    Return AverageTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Agent, type and skill are set; language is passed as Nothing.
  ''' </summary>
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill) As Double
    Return AverageTransferred(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType,
                                     ByVal language As Struct_Language) As Double
    Return AverageTransferred(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
    Return AverageTransferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type, skill and language are set with a time stamp; the agent is passed as Nothing.
  ''' </summary>
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
                                     ByVal language As Struct_Language) As Double
    Return AverageTransferred(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
    Return AverageTransferred(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Skill and language with a time stamp; agent is Nothing and type is Undefined.
  ''' </summary>
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
    Return AverageTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Without a time stamp, only two pairings are offered here, agent with type and agent with
  ''' skill. Both pass timeStamp as Nothing.
  ''' </summary>
  Public Function AverageTransferred(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Double
    Return AverageTransferred(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' AverageTransferred(agent, ConversationType.Undefined) and this overload with a skill of
  ''' Nothing both reach the same seven-argument call: (Nothing, agent, Undefined, Nothing, Nothing,
  ''' 0, Integer.MaxValue).
  ''' </summary>
  Public Function AverageTransferred(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Double
    Return AverageTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

#End Region


End Class
