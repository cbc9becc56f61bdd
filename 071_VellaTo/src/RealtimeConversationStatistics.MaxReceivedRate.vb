' Computes the maximum received rate over stored realtime conversation statistics. The data can be
' filtered by any mix of timestamp, conversation state, conversation type, skill and language,
' plus a lower and upper bound that are handed to each entry's outcome histogram; matching
' MinReceivedRate overloads are also exposed. Every public overload fills in the arguments it
' lacks with fixed defaults: Nothing for timestamp, skill and language,
' ConversationState.Initialized for state, ConversationType.Undefined for type, and 0 as the lower
' bound unless one is given. Each overload then forwards to one private worker. The Max worker
' packs all seven values into a CacheKeyWithBounds, answers from MaxReceivedRateResults when the
' key is already there, and otherwise asks getResultData for matching entries, computes the rate
' and stores it. The Min overloads forward in the same way to getMinReceivedRate.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Fields"

#End Region

#Region "Aggregation functions"

#Region "MaxReceivedRate() - Version 1"

    ''' <summary>
    ''' Version 1 overloads take only an upper bound and pass 0 as the lower bound, so the histogram
    ''' range is always 0 to upper. Here the caller's state and language are forwarded, while type
    ''' becomes ConversationType.Undefined and skill becomes Nothing.
    ''' </summary>
    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This overload is the same as the previous one but also forwards a skill, so the key differs
    ''' only in its skill slot.
    ''' </summary>
    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The caller's type and skill are forwarded and language becomes Nothing. This fills the same
    ''' seven key slots that getMaxReceivedRate expects, in its fixed order.
    ''' </summary>
    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With no conversationState argument, the state passed on is ConversationState.Initialized
    ''' rather than an unset value. A call that passes Initialized explicitly with otherwise equal
    ''' arguments therefore builds its key from identical values.
    ''' </summary>
    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the timestamp overload with every filter except state. State defaults to
    ''' ConversationState.Initialized, and the lower bound is still fixed at 0.
    ''' </summary>
    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The first of the overloads without a timestamp. Nothing goes into the timestamp slot of the
    ''' key, and how that widens the data is left to getResultData.
    ''' </summary>
    Public Function MaxReceivedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only state and upper are given. For example, MaxReceivedRate(s, 10) becomes
    ''' getMaxReceivedRate(Nothing, s, ConversationType.Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function MaxReceivedRate(conversationState As ConversationState, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This mirrors the state-only overload for conversation type. State defaults to
    ''' ConversationState.Initialized, and skill and language default to Nothing.
    ''' </summary>
    Public Function MaxReceivedRate(conversationType As ConversationType, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill alone is forwarded. State and type take their defaults, and timestamp and language are
    ''' Nothing.
    ''' </summary>
    Public Function MaxReceivedRate(skill As Struct_Skill, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language alone is forwarded. It lands in the fifth slot, after the Nothing that stands in
    ''' for skill.
    ''' </summary>
    Public Function MaxReceivedRate(language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type are given; skill and language stay Nothing, with no timestamp.
    ''' </summary>
    Public Function MaxReceivedRate(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxReceivedRate(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxReceivedRate(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language are given. Type is the only filter that falls back to its default,
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MaxReceivedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxReceivedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxReceivedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill are given and state defaults to ConversationState.Initialized. As in every
    ''' Version 1 overload, the lower bound is 0.
    ''' </summary>
    Public Function MaxReceivedRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxReceivedRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxReceivedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The last Version 1 overload: skill and language with upper. State and type take their
    ''' defaults and the timestamp is Nothing.
    ''' </summary>
    Public Function MaxReceivedRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

#End Region

#Region "MaxReceivedRate() - Version 2"

    ''' <summary>
    ''' Version 2 overloads let the caller choose both bounds. This is the one Max overload that
    ''' forwards all seven arguments unchanged, so every other overload is equivalent to calling it
    ''' with the defaults filled in.
    ''' </summary>
    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the bounds are given. For example, MaxReceivedRate(5, 10) becomes
    ''' getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined,
    ''' Nothing, Nothing, 5, 10).
    ''' </summary>
    Public Function MaxReceivedRate(lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp and both bounds are given, and all other filters take their defaults.
    ''' </summary>
    Public Function MaxReceivedRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state and type are given with both bounds. Skill and language are Nothing.
    ''' </summary>
    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type is the only filter left at its default, ConversationType.Undefined, for this
    ''' timestamp-based overload.
    ''' </summary>
    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type, skill and language are given. State falls back to
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MaxReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxReceivedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the full Version 2 overload without a timestamp; Nothing fills the first key slot.
    ''' </summary>
    Public Function MaxReceivedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and bounds only. This differs from the Version 1 state overload only in that lower is
    ''' taken from the caller instead of fixed at 0.
    ''' </summary>
    Public Function MaxReceivedRate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxReceivedRate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language are given with both bounds, and type defaults to
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MaxReceivedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxReceivedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxReceivedRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxReceivedRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxReceivedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The last Max overload: skill, language and both bounds. State and type take their defaults
    ''' and the timestamp is Nothing.
    ''' </summary>
    Public Function MaxReceivedRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

#Region "getMaxReceivedRate()"

    ''' <summary>
    ''' This worker behind every MaxReceivedRate overload works in three steps. It looks the full
    ''' argument set up in MaxReceivedRateResults, computes the rate from getResultData's entries on
    ''' a miss, and stores the result under the same key. It returns 0.0 both when nothing matches
    ''' and when any step throws.
    ''' </summary>
    Private Function getMaxReceivedRate(
        timeStamp As TimeStamp,
        conversationState As ConversationState,
        conversationType As ConversationType,
        skill As Struct_Skill,
        language As Struct_Language,
        lower As Integer,
        upper As Integer) As Double

        ' Any exception from building the key, fetching data, reading histograms or writing the
        ' cache is traced and ends in 0.0. In that case nothing is stored, so the next call with
        ' the same arguments computes again.
        Try
            Dim result As Double

            ' Both bounds are part of the key. The same filters with a different range therefore
            ' get their own cached value instead of reusing one computed for another range.
            Dim cacheKey As CacheKeyWithBounds = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit the stored value is returned without reading any statistics. A result
            ' therefore stays as first computed for as long as that key remains in
            ' MaxReceivedRateResults.
            If Not Me.MaxReceivedRateResults.TryGetValue(cacheKey, result) Then
                ' getResultData receives the whole key, so it decides which entries the filters
                ' and timestamp select; this method only aggregates what comes back.
                Dim resultData As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = Me.getResultData(cacheKey)
                ' The count check guards the division below: with no entries the divisor would be
                ' zero, so the empty case is handled separately.
                If resultData.Count > 0 Then
                    ' Takes the largest Received(lower, upper) among the entries and divides it by
                    ' the entry count times EntryWidth. For example, with 4 entries whose largest
                    ' Received value is 12 and an EntryWidth of 60, the result is 12 / (4 * 60) =
                    ' 0.05.
                    result = resultData.Max(Function(item) item.Value.OutcomeHistogram.Received(lower, upper)) / (resultData.Count * Me.StatisticsConfiguration.EntryWidth)
                Else
                    ' No matching entries gives 0.0. Unlike the exception path, this value is
                    ' cached like any other result.
                    result = 0.0R
                End If

                ' The update factory ignores the old value and returns the freshly computed
                ' result. If another call stored this key in the meantime, this value replaces it.
                Me.MaxReceivedRateResults.AddOrUpdate(cacheKey, result, Function(key, oldValue) result)
            End If

            ' result holds either the cached value from TryGetValue or the one just computed and
            ' stored.
            Return result
        Catch ex As Exception
            ' Errors are traced but not rethrown, so callers cannot tell a failure from a genuine
            ' zero rate.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Reached only after an exception, since the Try block returns on every normal path.
        Return 0.0R
    End Function

#End Region

#Region "MinReceivedRate() - Version 1"

    ''' <summary>
    ''' Version 1 Min overloads pass 0 and Integer.MaxValue as bounds, so the range is as wide as an
    ''' Integer allows. This overload forwards every filter unchanged to getMinReceivedRate.
    ''' </summary>
    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinReceivedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no arguments every filter takes its default: Nothing, ConversationState.Initialized,
    ''' ConversationType.Undefined, Nothing, Nothing, with the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function MinReceivedRate() As Double
        Return getMinReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the timestamp is given; all other filters default and the range stays 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinReceivedRate(timeStamp As TimeStamp) As Double
        Return getMinReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and state are given; type defaults to ConversationType.Undefined and skill and
    ''' language are Nothing.
    ''' </summary>
    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getMinReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getMinReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getMinReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getMinReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, state and type are given. This follows the same slot order as the Max overloads,
    ''' with Nothing for skill and language.
    ''' </summary>
    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getMinReceivedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getMinReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
        Return getMinReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, state, skill and language are given. Type falls back to
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinReceivedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMinReceivedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMinReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, type, skill and language are given, while state defaults to
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the full Min overload without a timestamp; Nothing fills the first slot and the
    ''' range is 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinReceivedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinReceivedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State only, so the call becomes getMinReceivedRate(Nothing, state,
    ''' ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinReceivedRate(conversationState As ConversationState) As Double
        Return getMinReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(conversationType As ConversationType) As Double
        Return getMinReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(skill As Struct_Skill) As Double
        Return getMinReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language only; it goes into the fifth slot after the Nothing standing in for skill.
    ''' </summary>
    Public Function MinReceivedRate(language As Struct_Language) As Double
        Return getMinReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getMinReceivedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getMinReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(conversationState As ConversationState, language As Struct_Language) As Double
        Return getMinReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language are given; type is the one filter left at its default.
    ''' </summary>
    Public Function MinReceivedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinReceivedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMinReceivedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(conversationType As ConversationType, language As Struct_Language) As Double
        Return getMinReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinReceivedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The last Version 1 Min overload: skill and language, with state and type defaulted and the
    ''' widest bound range.
    ''' </summary>
    Public Function MinReceivedRate(skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#End Region

#Region "MinReceivedRate() - Version 2"

    ''' <summary>
    ''' Version 2 Min overloads take an upper bound but still pass 0 as lower, the same pattern as
    ''' Max Version 1. This one forwards all five filters with the caller's upper.
    ''' </summary>
    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinReceivedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper only: every filter takes its default and the range is 0 to upper.
    ''' </summary>
    Public Function MinReceivedRate(upper As Integer) As Double
        Return getMinReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp and upper are given; state, type, skill and language take their defaults.
    ''' </summary>
    Public Function MinReceivedRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getMinReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state and upper are given, with type defaulting to ConversationType.Undefined.
    ''' </summary>
    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getMinReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type and upper are given, with state defaulting to ConversationState.Initialized.
    ''' </summary>
    Public Function MinReceivedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getMinReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, skill and upper are given. Language is Nothing, and state and type take their
    ''' defaults.
    ''' </summary>
    Public Function MinReceivedRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return getMinReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function


#End Region

#End Region

End Class
