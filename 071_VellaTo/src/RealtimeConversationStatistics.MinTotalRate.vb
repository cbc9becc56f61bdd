' Computes the smallest total rate of conversation statistics for a filter made of a timestamp, a
' conversation state, a conversation type, a skill, a language and a lower..upper history range,
' and offers the same filter shapes for the average total rate. The many public overloads fill
' each filter the caller leaves out with a fixed default and forward to one private worker per
' measure. The defaults are no timestamp, state Initialized, type Undefined, no skill or language,
' lower 0, and for the average an upper of Integer.MaxValue. getMinTotalRate builds a
' CacheKeyWithBounds from all seven values, answers from MinTotalRateResults when it can, and
' otherwise reads entries through getResultData, computes the rate and stores it. Because defaults
' are applied before the key is built, overloads that end with the same seven values share one
' cache entry, and failures are logged and give 0.
Imports ProtoBuf
Imports VellaTo.GeneralEnums
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports wellevex.CoreLib.Invariants
Imports wellevex.EMail
Imports VellaTo.Message
Imports VellaTo.GeneralDefinitions
Imports System.Runtime.CompilerServices
Imports VellaTo.QueueStatisticsDefinitions

Partial Public Class RealtimeConversationStatistics


    ''' <summary>
    ''' Overloads that take only an upper bound fix lower at 0, so the window always starts at the
    ''' first history position Total accepts. In this first group a caller can give a timestamp but
    ''' cannot change the lower bound; the overloads further down that take both bounds are needed
    ''' for that.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' If the conversation type argument is ConversationType.Undefined, this builds the same seven
    ''' values as the overload below it that takes no type. Both calls then read and write the same
    ''' MinTotalRateResults entry.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Leaving out the conversation state does not mean every state is counted. Initialized is
    ''' passed, and it is used both in the cache key and as the state given to StateHistogram.Total,
    ''' so the result only covers that state.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' From here on, overloads without a timestamp pass Nothing, which is the default of TimeStamp.
    ''' That default becomes part of the cache key, so these calls never share entries with calls
    ''' that pass a real timestamp.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Example of shared entries: MinTotalRate(ConversationState.Initialized, 10) and
    ''' MinTotalRate(ConversationType.Undefined, 10) both forward Nothing, Initialized, Undefined,
    ''' Nothing, Nothing, 0 and 10. They therefore return the same cached value.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Only the conversation type differs from the defaults here. The state stays Initialized, and
    ''' it still decides which histogram total is taken from each entry.
    ''' </summary>
    Public Function MinTotalRate(conversationType As ConversationType, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Skill and language are passed as Nothing whenever the caller omits them. That value goes
    ''' both into the key and into getResultData.
    ''' </summary>
    Public Function MinTotalRate(skill As Struct_Skill, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function

    Public Function MinTotalRate(language As Struct_Language, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Three of the five filters are given here, and conversationType falls back to Undefined. The
    ''' pattern is the same in every overload: each omitted argument gets the same default value,
    ''' whatever the caller does pass.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function

    Public Function MinTotalRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' This is the only overload that passes all seven values through unchanged. It is the one to
    ''' use when a filter must be set to a value that differs from the defaults other overloads
    ''' apply.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=conversationState, conversationType:=conversationType, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Example: MinTotalRate(2, 5) forwards no timestamp, Initialized, Undefined, no skill, no
    ''' language, lower 2 and upper 5. An Integer first argument binds to this overload rather than
    ''' to one taking an enum, because an exact type match wins overload resolution.
    ''' </summary>
    Public Function MinTotalRate(lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' From here the overloads take both bounds, so the history window can start above 0. Each
    ''' distinct lower/upper pair is cached separately, because both bounds are fields of
    ''' CacheKeyWithBounds.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' The explicit state given here is passed on both for selecting data in getResultData and as
    ''' the state whose total StateHistogram.Total counts. Those two roles cannot be set separately.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Two filters plus a timestamp are given, and skill and language stay Nothing.
    ''' MinTotalRate(ts, state, type, Nothing, Nothing, lo, hi) gives the same key and therefore the
    ''' same result.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=conversationState, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=conversationState, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=conversationState, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' This is the full filter set without a timestamp. It is equivalent to the seven-argument
    ''' overload above when Nothing is passed as the timestamp.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Bounds apply to every entry alike. Raising upper can only add positions to each entry's
    ''' Total, but the existing rate comment explains how the count-based divisor still shapes the
    ''' final value.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' The state again defaults to Initialized. Callers who want another state with only a type
    ''' filter must use the state-and-type overloads.
    ''' </summary>
    Public Function MinTotalRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Function MinTotalRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' This is the last MinTotalRate overload. Skill and language are given, the state is
    ''' Initialized and the type is Undefined.
    ''' </summary>
    Public Function MinTotalRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinTotalRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    '''   Returns the minimal total rate
    ''' </summary>
    ''' <param name="timeStamp"> valid at this time</param>
    ''' <param name="conversationState"> segmented into classes </param>
    ''' <param name="skill">second dimension of segmentation</param>
    ''' <param name="language">second dimension of segmentation</param>
    ''' <param name="lower">lower bound of history</param>
    ''' <param name="upper">upper bound of history</param>
    ''' <returns>minimal total rate</returns>
    Private Function getMinTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        ' Starts as 0, the Double default. TryGetValue fills it when the key is cached; otherwise
        ' the computation below assigns it.
        Dim result As Double

        ' The whole lookup and computation is guarded. An exception from key construction,
        ' getResultData, the Min projection or the cache turns into a logged 0 and is not passed
        ' to the caller.
        Try
            ' The key is built from the values after the defaults are applied, so it identifies
            ' the filter, not the overload that was called. Without lower and upper in the key,
            ' windows of different widths would overwrite each other's results.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' A cache hit returns without calling getResultData. A cached value therefore stays in
            ' use until something replaces the entry for that key.
            If Not MinTotalRateResults.TryGetValue(key, result) Then
                ' The data is selected by the whole key, timestamp and bounds included. Each
                ' returned item exposes Value.StateHistogram, which the computation below reads.
                Dim resultData = getResultData(key)
                ' This guard keeps Min away from an empty sequence, where it would throw, and
                ' keeps the divisor resultData.Count * EntryWidth from being zero.
                If resultData.Count > 0 Then
                    ' The rate is the smallest total divided by the time all returned
                    ' entries span together, which is count times EntryWidth. Example: three
                    ' entries with totals 120, 150 and 200 and an EntryWidth of 60 give
                    ' 120 / (3 * 60) = 0.667. The divisor grows with the number of entries, so
                    ' widening lower..upper lowers the result even when the minimum stays the
                    ' same. The VB / operator always divides as floating point, so an integer
                    ' total is not truncated here.
                    result = resultData.Min(Function(y) y.Value.StateHistogram.Total(conversationState, lower, upper)) / (resultData.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' No matching entries gives a rate of 0. That 0 is stored under the key like
                    ' any other result, so later calls return it from the cache without querying
                    ' again.
                    result = 0
                End If
                ' The update function ignores the existing value and returns this call's result.
                ' If another caller stored a value for the same key between the TryGetValue miss
                ' and this line, that value is replaced.
                MinTotalRateResults.AddOrUpdate(key, result, Function(x, y) result)
            End If
            ' A hit and a fresh computation leave by the same path, so cached and computed values
            ' reach the caller the same way.
            Return result
        Catch ex As Exception
            ' The exception is logged through GeneralTrace and not rethrown. Because AddOrUpdate
            ' was not reached, no entry is written, and the next call with the same key tries the
            ' computation again.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Only reached after an exception, so callers cannot tell a failure from a filter that
        ' matched no entries. Both give 0.
        Return 0
    End Function

#Region "Average Total Rate"

    ''' <summary>
    ''' Overloads in this region never take a lower bound and always pass 0. Those without an upper
    ''' pass Integer.MaxValue, the widest window the Integer bounds can express. The computation and
    ''' any caching happen in getAverageTotalRate.
    ''' </summary>
    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotalRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The call with no arguments forwards the same values as
    ''' AverageTotalRate(ConversationState.Initialized) and
    ''' AverageTotalRate(ConversationType.Undefined), so all three give the same average.
    ''' </summary>
    Public Function AverageTotalRate() As Double
        Return getAverageTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the timestamp is set, and the other filters take the same defaults as in the
    ''' MinTotalRate overloads. That makes results from both measures comparable for matching
    ''' arguments.
    ''' </summary>
    Public Function AverageTotalRate(timeStamp As TimeStamp) As Double
        Return getAverageTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' As with the minimum, the given state is the only state counted. Initialized is used whenever
    ''' the caller omits it.
    ''' </summary>
    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getAverageTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getAverageTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getAverageTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getAverageTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getAverageTotalRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getAverageTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
        Return getAverageTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageTotalRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageTotalRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The first average overload without a timestamp. Nothing is forwarded in that position, in
    ''' the same way getMinTotalRate receives it.
    ''' </summary>
    Public Function AverageTotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotalRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A ConversationState argument binds here rather than to AverageTotalRate(upper As Integer),
    ''' because the enum matches this parameter exactly.
    ''' </summary>
    Public Function AverageTotalRate(conversationState As ConversationState) As Double
        Return getAverageTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(conversationType As ConversationType) As Double
        Return getAverageTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(skill As Struct_Skill) As Double
        Return getAverageTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A single language filter. Skill stays Nothing and the type stays Undefined.
    ''' </summary>
    Public Function AverageTotalRate(language As Struct_Language) As Double
        Return getAverageTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getAverageTotalRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getAverageTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(conversationState As ConversationState, language As Struct_Language) As Double
        Return getAverageTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageTotalRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageTotalRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTotalRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the last overload over the full window 0..Integer.MaxValue. The overloads after it
    ''' take an explicit upper bound.
    ''' </summary>
    Public Function AverageTotalRate(skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Passing Integer.MaxValue as upper gives exactly the same forwarded values as the five-filter
    ''' overload without a bound. A smaller upper narrows the window passed to getAverageTotalRate.
    ''' </summary>
    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageTotalRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' An Integer argument binds to this overload, not to the ConversationState one. For example,
    ''' AverageTotalRate(10) averages with every filter at its default over positions 0..10.
    ''' </summary>
    Public Function AverageTotalRate(upper As Integer) As Double
        Return getAverageTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The lower bound is still fixed at 0. Only the end of the window can be moved in this group.
    ''' </summary>
    Public Function AverageTotalRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getAverageTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getAverageTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return getAverageTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type are given here, and skill and language stay Nothing, with the window bounded
    ''' above by upper.
    ''' </summary>
    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageTotalRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getAverageTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageTotalRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last average overload: state, type and language with an upper bound, and skill
    ''' passed as Nothing.
    ''' </summary>
    Public Function AverageTotalRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageTotalRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

#End Region
End Class
