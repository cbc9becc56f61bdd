' Computes rates from the class's collected statistics entries. The rates can be filtered by an
' optional time stamp, conversation state, conversation type, skill and language, and limited by a
' lower and an upper bound. Every public TotalRate overload fills in the values it does not take
' and forwards to getTotalRate: Nothing for time stamp, skill and language,
' ConversationState.Initialized for state, ConversationType.Undefined for type, and 0 for lower.
' getTotalRate first looks the full combination up in the shared TotalRateResults cache and only
' computes a rate from getResultData on a miss. Every MaxTotalRate overload forwards the same way
' to getMaxTotalRate, with lower 0 and upper either Integer.MaxValue or the given value. All seven
' values form the cache key, so overloads that end up passing identical values share one cached
' result.
Option Explicit On
Option Infer Off
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "TotalRate"

#Region "Upper"

#Region "Without Timestamp"

#Region "5 Elements"

  ''' <summary>
  ''' Only the upper bound is chosen by the caller, because lower is fixed at 0. This call builds
  ''' the same cache key as the seven-argument overload called with ConversationState.Initialized
  ''' and lower 0.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
    Return getTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
  End Function

#End Region

#Region "4 Elements"

  ''' <summary>
  ''' Like the overload above, but conversationType stays at ConversationType.Undefined, so only
  ''' time stamp, skill, language and upper come from the caller.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
    Return getTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
  End Function

#End Region

#Region "3 Elements"

  ''' <summary>
  ''' Passes Nothing as time stamp, so its cache key differs from any call that supplies a time
  ''' stamp, even when the other values match.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
  End Function

#End Region

#Region "2 Elements"

  ''' <summary>
  ''' Yields the same cache key as TotalRate(conversationState, 0, upper), so the two calls share
  ''' one cached value.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' State falls back to ConversationState.Initialized, the value that getTotalRate also hands to
  ''' each entry's StateHistogram.Total.
  ''' </summary>
  Public Function TotalRate(conversationType As ConversationType, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Skill is the only filter taken from the caller; type stays Undefined and language Nothing.
  ''' </summary>
  Public Function TotalRate(skill As Struct_Skill, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Language is the only filter taken from the caller; skill stays Nothing and type Undefined.
  ''' </summary>
  Public Function TotalRate(language As Struct_Language, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' State and type come from the caller; skill and language stay Nothing and lower stays 0.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Type stays Undefined while state and skill come from the caller.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Type stays Undefined and skill Nothing while state and language come from the caller.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' All filters except type and time stamp come from the caller.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Language stays Nothing; everything else except time stamp and lower comes from the caller.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Skill stays Nothing; state, type and language come from the caller.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' State falls back to Initialized, so this matches the key of the state-and-type-and-skill
  ''' overload called with ConversationState.Initialized.
  ''' </summary>
  Public Function TotalRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' State falls back to Initialized and skill stays Nothing.
  ''' </summary>
  Public Function TotalRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' State falls back to Initialized; type, skill and language come from the caller.
  ''' </summary>
  Public Function TotalRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Only skill and language filter the entries; type stays Undefined and state Initialized.
  ''' </summary>
  Public Function TotalRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
  End Function

#End Region

#End Region

#Region "With Timestamp"

#Region "6 Elements"

  ''' <summary>
  ''' Passes every argument through unchanged. Use it for a combination that no default-filling
  ''' overload can express, such as a time stamp together with every filter and a nonzero lower
  ''' bound.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
  End Function

#End Region

#Region "2 Elements"

  ''' <summary>
  ''' Only the two bounds come from the caller. For example, TotalRate(2, 5) asks each entry's
  ''' histogram for its total between 2 and 5 under ConversationState.Initialized.
  ''' </summary>
  Public Function TotalRate(lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

#End Region

#Region "3 Elements"

  ''' <summary>
  ''' Time stamp and both bounds come from the caller; all other filters keep their defaults.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

#End Region

#Region "4 Elements"

  ''' <summary>
  ''' Type stays Undefined and skill and language stay Nothing while state, time stamp and bounds
  ''' come from the caller.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' State falls back to Initialized; time stamp, type and bounds come from the caller.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Only skill filters besides time stamp and bounds.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Only language filters besides time stamp and bounds.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

#End Region

#Region "5 Elements"

  ''' <summary>
  ''' Skill and language stay Nothing; time stamp, state, type and bounds come from the caller.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Type stays Undefined and language Nothing.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Type stays Undefined and skill Nothing.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

#End Region

#Region "6 Elements"

  ''' <summary>
  ''' Every value except type comes from the caller; type stays Undefined.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Language stays Nothing; all other values come from the caller.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Skill stays Nothing; all other values come from the caller.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' State falls back to Initialized and language stays Nothing.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' State falls back to Initialized and skill stays Nothing.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
  End Function

#End Region

#Region "4 Elements"

  ''' <summary>
  ''' Every value except state comes from the caller; state stays Initialized.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' State stays Initialized and type Undefined; time stamp, skill, language and bounds come from
  ''' the caller.
  ''' </summary>
  Public Function TotalRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
  End Function

#End Region

#End Region

#End Region

#Region "Lower and Upper"

#Region "Without Timestamp"

  ''' <summary>
  ''' Same as the seven-argument overload with Nothing as time stamp.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' With lower 0 this gives the same cache key as TotalRate(conversationState, upper).
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' With lower 0 this matches TotalRate(conversationType, upper).
  ''' </summary>
  Public Function TotalRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' With lower 0 this matches TotalRate(skill, upper).
  ''' </summary>
  Public Function TotalRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' With lower 0 this matches TotalRate(language, upper).
  ''' </summary>
  Public Function TotalRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Skill and language stay Nothing; state, type and both bounds come from the caller.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Type stays Undefined and language Nothing.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Type stays Undefined and skill Nothing.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Type stays Undefined; state, skill, language and bounds come from the caller.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Language stays Nothing; state, type, skill and bounds come from the caller.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Skill stays Nothing; state, type, language and bounds come from the caller.
  ''' </summary>
  Public Function TotalRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' State falls back to Initialized and language stays Nothing.
  ''' </summary>
  Public Function TotalRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' State falls back to Initialized and skill stays Nothing.
  ''' </summary>
  Public Function TotalRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' State falls back to Initialized; type, skill, language and bounds come from the caller.
  ''' </summary>
  Public Function TotalRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' State stays Initialized and type Undefined; only skill, language and bounds come from the
  ''' caller.
  ''' </summary>
  Public Function TotalRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
    Return getTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
  End Function

#End Region

#Region "With Timestamp"

  ''' <summary>
  ''' Returns the sum of each matching entry's histogram total between lower and upper, divided by
  ''' the entry count times StatisticsConfiguration.EntryWidth. The result is memoised in
  ''' TotalRateResults. It returns 0 when no entry matches or when any step throws.
  ''' </summary>
  Private Function getTotalRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    Try
      Dim result As Double

      ' The key holds all seven inputs. Changing any one of them, even only upper from 10 to 11,
      ' gives a separate cache slot with its own computation.
      Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
      ' On a hit the stored value is returned without calling getResultData or reading any
      ' histogram.
      If Not TotalRateResults.TryGetValue(cacheKey, result) Then
        ' getResultData receives the same key object, so the entries it selects follow exactly the
        ' filters and bounds being cached.
        Dim entries As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = getResultData(cacheKey)

        ' An empty selection takes the else branch, which keeps the division from running with a
        ' zero divisor and yields 0.
        If entries.Count > 0 Then
          ' Example: 4 entries whose totals are 30, 20, 50 and 20 sum to 120. With EntryWidth 60
          ' the divisor is 4 * 60 = 240, so the rate is 120 / 240 = 0.5. The divisor is multiplied
          ' as Integer and only then converted to Double.
          result = CDbl(Aggregate rcse In entries Into Sum(rcse.Value.StateHistogram.Total(conversationState, lower, upper))) / CDbl((entries.Count * StatisticsConfiguration.EntryWidth))
        Else
          result = 0
        End If


        ' The update delegate ignores any value already stored and returns this result. When two
        ' callers compute the same key at once, the later write stays. A 0 result from an empty
        ' selection is cached like any other value.
        TotalRateResults.AddOrUpdate(cacheKey, result, Function(key, value) result)
      End If


      ' Reached both after a cache hit and after a fresh computation has been stored.
      Return result
    Catch ex As Exception
      ' The exception is logged through GeneralTrace and not rethrown. Nothing is added to the
      ' cache, so the next call with the same values tries the computation again.
      GeneralTrace.Trace.Error(ex)
    End Try
    ' Only reached after an exception, so callers cannot tell a failure from a genuine rate of 0.
    Return 0
  End Function

#End Region

#End Region


#End Region

#Region "MaxTotalRate"

#Region "any bound"

  ''' <summary>
  ''' Passes every filter through with lower 0 and upper Integer.MaxValue, so the only bound applied
  ''' is a floor of 0.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
    Return getMaxTotalRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Uses every default: Nothing for time stamp, skill and language, Initialized, Undefined, and
  ''' the widest bounds of 0 to Integer.MaxValue.
  ''' </summary>
  Public Function MaxTotalRate() As Double
    Return getMaxTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Only the time stamp comes from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp and state come from the caller; type stays Undefined.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
    Return getMaxTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State falls back to Initialized; time stamp and type come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Only time stamp and skill come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Only time stamp and language come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, language As Struct_Language) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Skill and language stay Nothing.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
    Return getMaxTotalRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type stays Undefined and language Nothing.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
    Return getMaxTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type stays Undefined and skill Nothing.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
    Return getMaxTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type stays Undefined; all other filters come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
    Return getMaxTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Language stays Nothing; all other filters come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
    Return getMaxTotalRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Skill stays Nothing; all other filters come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
    Return getMaxTotalRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State falls back to Initialized and language stays Nothing.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State falls back to Initialized and skill stays Nothing.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State falls back to Initialized; every other filter comes from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State stays Initialized and type Undefined.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp is Nothing; all four filters come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
    Return getMaxTotalRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Only state comes from the caller; time stamp is Nothing.
  ''' </summary>
  Public Function MaxTotalRate(conversationState As ConversationState) As Double
    Return getMaxTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Only type comes from the caller; state falls back to Initialized.
  ''' </summary>
  Public Function MaxTotalRate(conversationType As ConversationType) As Double
    Return getMaxTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Only skill comes from the caller.
  ''' </summary>
  Public Function MaxTotalRate(skill As Struct_Skill) As Double
    Return getMaxTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Only language comes from the caller.
  ''' </summary>
  Public Function MaxTotalRate(language As Struct_Language) As Double
    Return getMaxTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State and type come from the caller; skill and language stay Nothing.
  ''' </summary>
  Public Function MaxTotalRate(conversationState As ConversationState, conversationType As ConversationType) As Double
    Return getMaxTotalRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type stays Undefined and language Nothing.
  ''' </summary>
  Public Function MaxTotalRate(conversationState As ConversationState, skill As Struct_Skill) As Double
    Return getMaxTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type stays Undefined and skill Nothing.
  ''' </summary>
  Public Function MaxTotalRate(conversationState As ConversationState, language As Struct_Language) As Double
    Return getMaxTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Type stays Undefined; state, skill and language come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
    Return getMaxTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Language stays Nothing; state, type and skill come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
    Return getMaxTotalRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Skill stays Nothing; state, type and language come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
    Return getMaxTotalRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State falls back to Initialized and language stays Nothing.
  ''' </summary>
  Public Function MaxTotalRate(conversationType As ConversationType, skill As Struct_Skill) As Double
    Return getMaxTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State falls back to Initialized and skill stays Nothing.
  ''' </summary>
  Public Function MaxTotalRate(conversationType As ConversationType, language As Struct_Language) As Double
    Return getMaxTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State falls back to Initialized; type, skill and language come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
    Return getMaxTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' State stays Initialized and type Undefined; only skill and language come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(skill As Struct_Skill, language As Struct_Language) As Double
    Return getMaxTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

#End Region

#Region "Upper bound"

#Region "Without Timestamp"

#Region "5 Elements"

  ''' <summary>
  ''' Like the full any-bound overload, except upper comes from the caller instead of
  ''' Integer.MaxValue; lower stays 0.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
  End Function

#End Region

#Region "4 Elements"

  ''' <summary>
  ''' Only upper comes from the caller. Passing Integer.MaxValue gives the same arguments as the
  ''' parameterless MaxTotalRate.
  ''' </summary>
  Public Function MaxTotalRate(upper As Integer) As Double
    Return getMaxTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp and upper come from the caller; every filter keeps its default.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Type stays Undefined and skill and language stay Nothing.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' State falls back to Initialized; time stamp, type and upper come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Only time stamp, skill and upper come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Only time stamp, language and upper come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Skill and language stay Nothing.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Type stays Undefined and language Nothing.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Type stays Undefined and skill Nothing.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Type stays Undefined; all other values come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Language stays Nothing; all other values come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Skill stays Nothing; all other values come from the caller.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' State falls back to Initialized and language stays Nothing.
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' State falls back to Initialized and skill stays Nothing; with upper Integer.MaxValue this
  ''' matches MaxTotalRate(timeStamp, conversationType, language).
  ''' </summary>
  Public Function MaxTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
    Return getMaxTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
  End Function

#End Region

#End Region

#End Region

#End Region

End Class
