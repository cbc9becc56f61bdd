' Computes two filtered conversation statistics for RealtimeConversationStatistics: an average
' pushed rate and a picked count. Every public overload only fills in defaults for the filters it
' does not take and forwards to one private worker per statistic. The defaults are no time stamp,
' ConversationState.Initialized, ConversationType.Undefined, no skill, no language and a lower
' bound of 0. The rate worker packs all seven values into a CacheKeyWithBounds and checks the
' AveragePushedRateResults cache first. On a miss it pulls matching entries through getResultData,
' scales the average of their histograms' pushed counts within the bounds, and stores the figure
' under the same key. The picked overloads send the same seven values to getPicked, with an upper
' bound of Integer.MaxValue when none is given.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Collections.Concurrent
Imports VellaTo.ConversationStatistics
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions

Public Partial Class RealtimeConversationStatistics


#Region "AveragePushedRate"
    ''' <summary>
    ''' This and the next six overloads take only an upper bound and pass 0 as the lower one. For
    ''' example, AveragePushedRate(state, skill, language, 30) asks the worker for the range 0 to
    ''' 30, with the time stamp left as Nothing and the type as ConversationType.Undefined.
    ''' </summary>
    Public Function AveragePushedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill is given here and language is passed as Nothing. The next overload is the mirror case,
    ''' with language given and skill passed as Nothing.
    ''' </summary>
    Public Function AveragePushedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AveragePushedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' With no state argument, ConversationState.Initialized is passed, the same value every
    ''' overload uses for an omitted state. A call that leaves the state out and one that passes
    ''' Initialized explicitly therefore build their cache keys from identical arguments.
    ''' </summary>
    Public Function AveragePushedRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function AveragePushedRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language are all passed; only the state and time stamp take their defaults.
    ''' </summary>
    Public Function AveragePushedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    Public Function AveragePushedRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' The full overload passes every argument through unchanged, so it is the one to call when all
    ''' seven values are known.
    ''' </summary>
    Public Function AveragePushedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Two plain Integer arguments bind here, because the state and type overloads need an enum as
    ''' their first argument. All other filters take their defaults.
    ''' </summary>
    Public Function AveragePushedRate(lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The time-stamp overloads from here on keep the caller's lower bound instead of forcing it to
    ''' 0.
    ''' </summary>
    Public Function AveragePushedRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' A state and a type are both enums, but they are distinct parameter types. So this overload
    ''' and the next are chosen by the enum's type, not by its position.
    ''' </summary>
    Public Function AveragePushedRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Pairs and triples of filters follow. In each one, the filters the signature lacks are
    ''' replaced by the same defaults used above.
    ''' </summary>
    Public Function AveragePushedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, skill and language are passed here; the type is left as ConversationType.Undefined.
    ''' </summary>
    Public Function AveragePushedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function AveragePushedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AveragePushedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The conversation type is passed but the state is not, so ConversationState.Initialized is
    ''' sent in its place.
    ''' </summary>
    Public Function AveragePushedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    Public Function AveragePushedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' This overload matches the full one except that the time stamp is passed as Nothing. It is
    ''' the widest filter set available without a time stamp.
    ''' </summary>
    Public Function AveragePushedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' A single enum followed by two integers is resolved by the enum's type: a ConversationState
    ''' binds here and a ConversationType binds to the next overload.
    ''' </summary>
    Public Function AveragePushedRate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language overloads with bounds leave both enums at their defaults, so only the
    ''' Struct_ values and the range narrow the data.
    ''' </summary>
    Public Function AveragePushedRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function AveragePushedRate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' These remaining overloads combine two or three filters without a time stamp. Each passes the
    ''' caller's lower and upper unchanged.
    ''' </summary>
    Public Function AveragePushedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function AveragePushedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AveragePushedRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AveragePushedRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AveragePushedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language with explicit bounds is the last forwarding overload; the state, type and
    ''' time stamp all take defaults.
    ''' </summary>
    Public Function AveragePushedRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAveragePushedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Shared worker behind every AveragePushedRate overload. It returns a cached figure when one
    ''' exists for the exact filter and bound combination, and otherwise computes, caches and
    ''' returns it. Any exception ends in a logged error and a result of 0.
    ''' </summary>
    Private Function getAveragePushedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Try
            Dim result As Double
            ' The bounds are part of the key, so the same filters with ranges 0 to 30 and 0 to 60
            ' are cached and computed separately.
            Dim newCacheKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' A hit returns the stored value without calling getResultData. That value remains
            ' what callers see for as long as it stays in AveragePushedRateResults, even if the
            ' underlying entries change.
            If Not AveragePushedRateResults.TryGetValue(newCacheKey, result) Then
                ' getResultData receives the whole key, so the filter values reach the data query
                ' only through it.
                Dim resultsList As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = getResultData(newCacheKey)
                ' Enumerable.Average throws InvalidOperationException on an empty sequence. This
                ' check routes the no-match case to 0 instead of to the catch block.
                If resultsList.Count > 0 Then
                    ' Each entry contributes its histogram's pushed count between lower and upper.
                    ' The mean of those counts is then divided by the number of entries times
                    ' StatisticsConfiguration.EntryWidth. For example, three entries with counts
                    ' 6, 9 and 12 average 9. With a width of 60, the result is 9 / (3 * 60) =
                    ' 0.05.
                    result = resultsList.Average(Function(a) a.Value.OutcomeHistogram.Pushed(lower, upper)) / (resultsList.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' No matching entries gives a rate of 0, and that 0 is cached like any
                    ' computed value. Later calls with the same key return it without querying
                    ' again.
                    result = 0
                End If
                ' The update function ignores the existing value and returns the freshly computed
                ' result. If another call stored a value for this key in the meantime, it is
                ' overwritten with this one.
                AveragePushedRateResults.AddOrUpdate(newCacheKey, result, Function(k, v) result)
            End If
            ' Both the cached and freshly computed paths return here, inside the Try.
            Return result
        Catch ex As Exception
            ' The exception is logged and swallowed. Because a failure in getResultData or the
            ' averaging happens before AddOrUpdate, nothing is cached, and the next call with the
            ' same key tries again.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception, so callers cannot tell a failed computation from a
        ' genuine rate of 0.
        Return 0
    End Function
#End Region
#Region "Picked"
    ''' <summary>
    ''' Picked overloads without an upper bound pass 0 and Integer.MaxValue, so getPicked receives
    ''' the widest possible range. No Picked overload lets the caller set the lower bound.
    ''' </summary>
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPicked(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' With no arguments, every filter takes its default: no time stamp, Initialized state,
    ''' Undefined type, and no skill or language.
    ''' </summary>
    Public Overloads Function Picked() As Integer
        Return getPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The time-stamp-only overload keeps every other filter at its default. The overloads after it
    ''' add one or more filters to the time stamp.
    ''' </summary>
    Public Overloads Function Picked(timeStamp As TimeStamp) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState) As Integer
        Return getPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getPicked(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Integer
        Return getPicked(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Integer
        Return getPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, skill and language are passed; the conversation type falls back to
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPicked(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getPicked(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getPicked(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The type is passed but the state is not, so ConversationState.Initialized is used as in the
    ''' rate overloads.
    ''' </summary>
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This is the full filter set without a time stamp, which is passed as Nothing.
    ''' </summary>
    Public Overloads Function Picked(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPicked(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-filter overloads without a time stamp start here. Each one narrows only the filter it
    ''' names.
    ''' </summary>
    Public Overloads Function Picked(conversationState As ConversationState) As Integer
        Return getPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(conversationType As ConversationType) As Integer
        Return getPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language are Struct_ parameters. In the single-filter overloads, whichever one is
    ''' not taken is passed as Nothing.
    ''' </summary>
    Public Overloads Function Picked(skill As Struct_Skill) As Integer
        Return getPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(language As Struct_Language) As Integer
        Return getPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The remaining overloads without bounds combine two or three filters and still send the range
    ''' 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function Picked(conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getPicked(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(conversationState As ConversationState, skill As Struct_Skill) As Integer
        Return getPicked(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(conversationState As ConversationState, language As Struct_Language) As Integer
        Return getPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPicked(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getPicked(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getPicked(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getPicked(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(conversationType As ConversationType, language As Struct_Language) As Integer
        Return getPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Picked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPicked(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language together is the last overload without a bound; the state, type and time
    ''' stamp take their defaults.
    ''' </summary>
    Public Overloads Function Picked(skill As Struct_Skill, language As Struct_Language) As Integer
        Return getPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here on, each Picked overload takes an upper bound and passes 0 as the lower one. For
    ''' example, Picked(stamp, state, type, skill, language, 30) asks getPicked for the range 0 to
    ''' 30.
    ''' </summary>
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getPicked(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' A lone Integer argument binds here as the upper bound, not to the single-enum overloads
    ''' above, because those need a ConversationState or ConversationType value.
    ''' </summary>
    Public Overloads Function Picked(upper As Integer) As Integer
        Return getPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' This is the time-stamp-only overload with an upper bound; every other filter keeps its
    ''' default.
    ''' </summary>
    Public Overloads Function Picked(timeStamp As TimeStamp, upper As Integer) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Integer
        Return getPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Two-filter overloads with a time stamp and an upper bound follow. Omitted filters get the
    ''' same defaults as everywhere else in the file.
    ''' </summary>
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getPicked(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getPicked(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill and language are passed with the upper bound; the conversation type falls back
    ''' to ConversationType.Undefined.
    ''' </summary>
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getPicked(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getPicked(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getPicked(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' The type is passed without a state, so ConversationState.Initialized is sent, with lower
    ''' fixed at 0.
    ''' </summary>
    Public Overloads Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    Public Overloads Function Picked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' This is the full filter set with an upper bound but no time stamp.
    ''' </summary>
    Public Overloads Function Picked(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getPicked(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Single filters with an upper bound and no time stamp start here. A state and a type again
    ''' resolve to different overloads by enum type.
    ''' </summary>
    Public Overloads Function Picked(conversationState As ConversationState, upper As Integer) As Integer
        Return getPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(conversationType As ConversationType, upper As Integer) As Integer
        Return getPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(skill As Struct_Skill, upper As Integer) As Integer
        Return getPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(language As Struct_Language, upper As Integer) As Integer
        Return getPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' The rest combine a state with a type, skill or language, passing the caller's upper bound
    ''' and a lower bound of 0.
    ''' </summary>
    Public Overloads Function Picked(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getPicked(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getPicked(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Overloads Function Picked(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getPicked(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Overloads Function Picked(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getPicked(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Picked(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        ' In this last overload, state, type and language are passed and skill is Nothing. Like
        ' every Picked overload, it only forwards; any caching or aggregation for picked counts
        ' happens inside getPicked.
        Return getPicked(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
#End Region

End Class
