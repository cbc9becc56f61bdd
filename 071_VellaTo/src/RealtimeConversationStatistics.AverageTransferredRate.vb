' Computes an average transferred rate for a chosen combination of filters, and also offers a
' family of totals. Both are reached through many public overloads that differ only in which
' filters the caller supplies. Each overload fills every omitted filter with a fixed default and
' forwards to one private worker: Nothing for the time stamp, skill and language,
' ConversationState.Initialized, ConversationType.Undefined, and 0 for the lower bound. The
' average worker packs all seven arguments into a CacheKeyWithBounds and returns the cached value
' in AverageTransferredRateResults when there is one; otherwise it fetches the matching entries
' through getResultData, derives the rate, and stores it under that key. Because the key carries
' every argument, calls that spell the same filters through different overloads share one cache
' entry, while any differing filter or bound gets its own.
Imports RentaRen
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports System.Collections.Concurrent
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Average"

    ''' <summary>
    ''' Only the time stamp and upper bound come from the caller. The lower bound is passed as
    ''' Nothing, which Visual Basic converts to the Integer default 0. This call therefore builds
    ''' the same cache key as the (timeStamp, lower, upper) overload with lower = 0, and both return
    ''' the same cached result.
    ''' </summary>
    Public Function AverageTransferredRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function
    ''' <summary>
    ''' The overloads from here up to the time-stamp-free group all work the same way. Each argument
    ''' the caller supplies replaces its default in the worker's fixed order (timeStamp, state,
    ''' type, skill, language, lower, upper), and every argument left out keeps its default.
    ''' </summary>
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, Nothing, upper)
    End Function
    ''' <summary>
    ''' A skill always lands in the worker's fourth slot and a language in the fifth, whatever their
    ''' position in the public signature. The overloads are told apart by the parameter types
    ''' Struct_Skill and Struct_Language, not by position.
    ''' </summary>
    Public Function AverageTransferredRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, conversationType, Nothing, Nothing, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function
    ''' <summary>
    ''' Like every overload without a conversationType parameter, this one forces
    ''' ConversationType.Undefined. Filtering by state, skill and language together with a specific
    ''' type is only possible through the full seven-argument overload.
    ''' </summary>
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, conversationType, skill, Nothing, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, conversationType, Nothing, language, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, Nothing, upper)
    End Function
    ''' <summary>
    ''' This overload keeps both the default state and the default type and filters only on the time
    ''' stamp, skill and language.
    ''' </summary>
    Public Function AverageTransferredRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function
    ''' <summary>
    ''' The overloads from here to the bounded group have no time stamp and pass Nothing for it. The
    ''' cache key and getResultData therefore receive the TimeStamp type's default value in that
    ''' slot.
    ''' </summary>
    Public Function AverageTransferredRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, conversationType, skill, language, Nothing, upper)
    End Function
    ''' <summary>
    ''' If both arguments are Integer values, overload resolution picks the (lower, upper) overload
    ''' rather than this one, because an exact Integer match is preferred to a conversion to the
    ''' enum. Pass a value typed as ConversationState to reach this overload.
    ''' </summary>
    Public Function AverageTransferredRate(conversationState As ConversationState, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(conversationType As ConversationType, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, Nothing, upper)
    End Function
    ''' <summary>
    ''' A skill on its own goes to the worker with the default state, the default type and no
    ''' language.
    ''' </summary>
    Public Function AverageTransferredRate(skill As Struct_Skill, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, conversationType, Nothing, Nothing, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, conversationType, skill, Nothing, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, conversationType, Nothing, language, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, Nothing, upper)
    End Function
    Public Function AverageTransferredRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, conversationType, skill, language, Nothing, upper)
    End Function
    ''' <summary>
    ''' As in every unbounded overload, the lower bound becomes 0 through Nothing, and only the
    ''' upper bound comes from the caller.
    ''' </summary>
    Public Function AverageTransferredRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function
    ''' <summary>
    ''' This is the only public overload that takes all seven worker arguments, so it is the only
    ''' way to set a time stamp, state, type, skill, language and an explicit lower bound in a
    ''' single call.
    ''' </summary>
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' From here on, each overload mirrors an unbounded one above but forwards the caller's lower
    ''' bound instead of 0. Both bounds go unchanged to OutcomeHistogram.Transferred and into the
    ''' cache key, so each distinct (lower, upper) pair is computed and cached separately. No check
    ''' that lower is at most upper is made on this path.
    ''' </summary>
    Public Function AverageTransferredRate(lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' This overload is equivalent to the (timeStamp, upper) overload when lower is 0, because both
    ''' produce the same key.
    ''' </summary>
    Public Function AverageTransferredRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    Public Function AverageTransferredRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The bounded overloads from here to the end of the region have no time stamp and pass Nothing
    ''' for it, just like the unbounded time-stamp-free group.
    ''' </summary>
    Public Function AverageTransferredRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' An Integer first argument selects the (lower, upper) or other Integer-typed overloads
    ''' instead. Only a ConversationState-typed value resolves here.
    ''' </summary>
    Public Function AverageTransferredRate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function AverageTransferredRate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function AverageTransferredRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function AverageTransferredRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AverageTransferredRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageTransferredRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AverageTransferredRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the last bounded overload. It filters on skill and language only, with the default
    ''' state and type and no time stamp.
    ''' </summary>
    Public Function AverageTransferredRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every AverageTransferredRate overload funnels into this worker. It returns a cached rate for
    ''' an identical argument set, or computes one from the data getResultData returns for the key
    ''' and caches it. On an empty result it yields and caches 0. On any exception it logs the error
    ''' and returns 0 without caching anything.
    ''' </summary>
    Private Function getAverageTransferredRate(timeStamp As TimeStamp,
                                  conversationState As ConversationState,
                                  conversationType As ConversationType,
                                  skill As Struct_Skill,
                                  language As Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As Double

        ' The key construction, cache access and data query all sit inside the Try. Any exception
        ' is therefore logged rather than thrown to the caller, and because nothing is stored in
        ' that case, the next call with the same arguments tries the computation again.
        Try


            ' The same variable receives a cache hit from TryGetValue, holds a freshly computed
            ' value, and is captured by the update delegate passed to AddOrUpdate.
            Dim outerValue As Double
            ' Every argument, including both bounds, becomes part of the key. Two calls share a
            ' cached value only when all seven values are equal.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit the stored value is returned as it is. Nothing in this method invalidates
            ' an entry, so a key keeps the value computed on its first successful call for as long
            ' as the entry stays in the cache.
            If AverageTransferredRateResults.TryGetValue(key, outerValue) = False Then
                ' The same key that indexes the cache also selects the data. Here its result is
                ' used as a collection of entries, each with a Value that carries an
                ' OutcomeHistogram.
                Dim data = getResultData(key)
                ' The guard is needed because Enumerable.Average throws on an empty sequence, and
                ' the divisor below, data.Count * EntryWidth, would be zero.
                If data.Count > 0 Then
                    ' The per-entry Transferred(lower, upper) values are averaged, and that
                    ' average is divided again by the entry count times
                    ' StatisticsConfiguration.EntryWidth. For example, three entries with
                    ' transferred values 2, 4 and 6 average to 4; with an EntryWidth of 5 the
                    ' result is 4 / (3 * 5) ≈ 0.267. The '/' operator does not truncate, so
                    ' fractions are kept.
                    outerValue = data.Average(Function(x) x.Value.OutcomeHistogram.Transferred(lower, upper)) / (data.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' An empty result is cached as 0 like any other value, so later calls with
                    ' this key get 0 from the cache without querying the data again.
                    outerValue = 0
                End If
                ' If another thread stored a value for this key after the TryGetValue miss, the
                ' update delegate ignores both of its arguments and returns this thread's
                ' outerValue. The last writer wins, and both values were computed for the same
                ' key.
                AverageTransferredRateResults.AddOrUpdate(key, outerValue, Function(cacheKeyWithBounds, innerValue) _
                                                                                   outerValue)
            End If
            ' The result is the cached value on a hit, or the value just computed and stored on a
            ' miss.
            Return outerValue
        Catch ex As Exception
            ' Exceptions are only logged through GeneralTrace. Callers get no sign of the failure
            ' beyond the 0 returned below.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Returning Nothing from a Double function yields 0.0, which looks the same to a caller as
        ' the result for an empty data set.
        Return Nothing
    End Function
#End Region

#Region "SUM"

    ''' <summary>
    ''' The totals forward the same five filters in the same slot order as the average worker. Every
    ''' overload passes Nothing, and therefore 0, as the lower bound, and only the two overloads
    ''' with an upper parameter pass anything other than Integer.MaxValue as the upper bound.
    ''' </summary>
    Public Function Total(timeStamp As TimeStamp,
                           conversationState As ConversationState,
                           conversationType As ConversationType,
                           skill As Struct_Skill,
                           language As Struct_Language) As Integer
        Return getTotal(timeStamp, conversationState, conversationType, skill, language, Nothing, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The parameterless total passes every default, with 0 and Integer.MaxValue as the bounds.
    ''' </summary>
    Public Function Total() As Integer
        Return getTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here, each time-stamped total replaces only the defaults for the filters it names,
    ''' following the same pattern as the average overloads.
    ''' </summary>
    Public Function Total(timeStamp As TimeStamp) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState) As Integer
        Return getTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getTotal(timeStamp, conversationState, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Integer
        Return getTotal(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Integer
        Return getTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Like the average overloads, every total without a conversationType parameter forces
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getTotal(timeStamp, conversationState, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getTotal(timeStamp, conversationState, conversationType, skill, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getTotal(timeStamp, conversationState, conversationType, Nothing, language, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, conversationType, skill, language, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The totals from here to the end of the group have no time stamp and pass Nothing for it.
    ''' </summary>
    Public Function Total(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getTotal(Nothing, conversationState, conversationType, skill, language, Nothing, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' A ConversationState-typed argument resolves here. A plain Integer argument instead goes to
    ''' the Total(upper) overload, which is an exact Integer match.
    ''' </summary>
    Public Function Total(conversationState As ConversationState) As Integer
        Return getTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(conversationType As ConversationType) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(skill As Struct_Skill) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(language As Struct_Language) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getTotal(Nothing, conversationState, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(conversationState As ConversationState, skill As Struct_Skill) As Integer
        Return getTotal(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(conversationState As ConversationState, language As Struct_Language) As Integer
        Return getTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getTotal(Nothing, conversationState, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getTotal(Nothing, conversationState, conversationType, skill, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getTotal(Nothing, conversationState, conversationType, Nothing, language, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(conversationType As ConversationType, language As Struct_Language) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, conversationType, Nothing, language, Nothing, Integer.MaxValue)
    End Function
    Public Function Total(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, conversationType, skill, language, Nothing, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The bound-free totals end with this skill-and-language combination, which uses the default
    ''' state and type.
    ''' </summary>
    Public Function Total(skill As Struct_Skill, language As Struct_Language) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the full five-filter total that also takes an upper bound; the lower bound is still
    ''' fixed at 0 through Nothing.
    ''' </summary>
    Public Function Total(timeStamp As TimeStamp,
                           conversationState As ConversationState,
                           conversationType As ConversationType,
                           skill As Struct_Skill,
                           language As Struct_Language,
                           upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, conversationType, skill, language, Nothing, upper)
    End Function
    ''' <summary>
    ''' Only the upper bound is set and every filter keeps its default. An Integer argument selects
    ''' this overload over the single-enum totals.
    ''' </summary>
    Public Function Total(upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

#End Region

End Class
