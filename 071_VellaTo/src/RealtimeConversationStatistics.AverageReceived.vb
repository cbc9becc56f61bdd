Imports System.Collections.Concurrent
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Partial Public Class RealtimeConversationStatistics



#Region "Average Received"

    ''' <summary>
    ''' Calculates the average average received for all entries within the given upper and lower bounds.
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="timeStamp">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="conversationState">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="conversationType">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="skill">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="language">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="lower">Lower bound to limit the entries after grouping for calculating the average over.</param>
    ''' <param name="upper">Upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries within the given upper and lower bounds. </returns>
    ''' <remarks></remarks>
    Private Function getAverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Try

            Dim result As Double
            ' The key holds the bounds as well as the filters. The same filters with lower 0,
            ' upper 10 and with lower 0, upper 20 are two separate entries. A filter passed as
            ' Nothing and the same filter passed with a value are also separate entries.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' On a hit, result already holds the cached value and no query runs. On a miss, it is
            ' filled below.
            If averageReceivedResults.TryGetValue(key, result) = False Then
                ' The key itself is passed on as the description of which entries to take. The
                ' query and the cached value are therefore always built from the same filters and
                ' bounds.
                Dim query = getResultData(key)
                ' The Count > 0 check is needed because Average has no value for zero elements. An
                ' empty match becomes 0 here instead of reaching Average.
                If query.Count > 0 Then
                    ' Each element is a pair whose Value carries the Received count. The mean is
                    ' taken as Double, so counts 3 and 4 give 3.5, and counts 2, 4 and 9 give 5.0.
                    result = query.Average(Function(kvp) kvp.Value.OutcomeHistogram.Received(lower, upper))
                Else
                    ' This 0 is cached like any other result, so later calls with the same key
                    ' return 0 without querying again. A returned 0 cannot be told apart from a
                    ' real average of 0 or from the exception fallback below.
                    result = 0D
                End If
                ' AddOrUpdate stores this thread's value even if another thread added the same key
                ' after the TryGetValue miss. The update delegate ignores the existing value, so
                ' the last writer wins. Two threads that miss on the same key both run
                ' getResultData, and whichever stores last decides the cached value.
                averageReceivedResults.AddOrUpdate(key, result, Function(k, value) result)
            End If

            Return result

        Catch ex As Exception
            ' Any exception raised while building the key, querying or caching is logged and
            ' swallowed, so callers never see it. Control then falls through to the Return 0
            ' below.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' This is reached only after a caught exception. If the failure happens before
        ' AddOrUpdate, no entry is stored, so the next call with the same key queries again
        ' instead of reusing a value.
        Return 0
    End Function

    ''' <summary>
    ''' Calculates the average received for all entries
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="timeStamp">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="upper">Optional upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries below the given upper bound.</returns>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        ' Every overload that takes only upper forwards lower as 0. AverageReceived(ts, 10)
        ' therefore builds the same cache key as AverageReceived(ts, 0, 10) and shares its cached
        ' value. Filters that are not parameters are forwarded as Initialized, Undefined or
        ' Nothing.
        Return getAverageReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Calculates the average received for all entries.
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="timeStamp">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="conversationState">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="upper">Optional upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries below the given upper bound.</returns>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Calculates the average received for all entries.
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="timeStamp">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="conversationType">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="upper">Optional upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries below the given upper bound.</returns>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Calculates the average received for all entries.
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="timeStamp">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="skill">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="upper">Optional upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries below the given upper bound.</returns>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Calculates the average received for all entries below the given upper bound.
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="timeStamp">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="language">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="upper">Optional upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries below the given upper bound.</returns>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The overloads from here to the lower and upper group forward lower as 0, like those above.
    ''' They differ only in which filters come from the caller; the rest are filled with
    ''' Initialized, Undefined or Nothing.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here to the lower and upper group, the overloads take no timeStamp and forward Nothing
    ''' for it.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With three arguments, the middle one decides the meaning. A ConversationType here makes it a
    ''' filter with lower 0, while an Integer selects the overload that takes it as lower.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Calculates the average received for all entries within the given upper and lower bounds.
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="timeStamp">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="conversationState">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="conversationType">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="skill">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="language">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="lower">Lower bound to limit the entries after grouping for calculating the average over.</param>
    ''' <param name="upper">Upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries within the given upper and lower bounds. </returns>
    ''' <remarks></remarks>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' This overload passes every parameter of getAverageReceived through unchanged. All other
        ' AverageReceived overloads are shorthands that fix some of these arguments.
        Return getAverageReceived(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Calculates the average received for all entries within the given upper and lower bounds.
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="lower">Lower bound to limit the entries after grouping for calculating the average over.</param>
    ''' <param name="upper">Upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries within the given upper and lower bounds. </returns>
    ''' <remarks></remarks>
    Public Overloads Function AverageReceived(ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Two Integer arguments bind here as lower and upper. A ConversationState or
        ' ConversationType as first argument binds to the one-filter overloads instead, where the
        ' Integer is upper and lower is 0.
        Return getAverageReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Calculates the average received for all entries.
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="timeStamp">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="lower">Lower bound to limit the entries after grouping for calculating the average over.</param>
    ''' <param name="upper">Upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries.</returns>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' The overloads from here to the end of the region pass lower through as given instead of
        ' fixing it at 0.
        Return getAverageReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Calculates the average received for all entries.
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="timeStamp">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="conversationState">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="lower">Lower bound to limit the entries after grouping for calculating the average over.</param>
    ''' <param name="upper">Upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries.</returns>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Calculates the average received for all entries.
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="timeStamp">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="conversationType">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="lower">Lower bound to limit the entries after grouping for calculating the average over.</param>
    ''' <param name="upper">Upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries.</returns>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Calculates the average received for all entries.
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="timeStamp">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="skill">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="lower">Lower bound to limit the entries after grouping for calculating the average over.</param>
    ''' <param name="upper">Upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries.</returns>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Calculates the average received for all entries.
    ''' Has to match the given TimeStamp. Null matches all.
    ''' Has to match the given ConversationState. Default value is Initialized which matches all. 
    ''' Has to match the given ConversationType. Default value is Undefined which matches all. 
    ''' Has to match the given Struct_Skill of conversation. Null matches all.
    ''' Has to match the given Struct_Language of conversation. Null matches all.
    ''' Uses cache to improve performance. Update the AverageReceivedResults by calling the RecalculateAverageReceived() method.
    ''' </summary>
    ''' <param name="timeStamp">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="language">Keyfield which has to match the events to calculate the average over.</param>
    ''' <param name="lower">Lower bound to limit the entries after grouping for calculating the average over.</param>
    ''' <param name="upper">Upper bound to limit the entries after grouping for calculating the average over.</param>
    ''' <returns>Average received for all entries.</returns>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Lower and upper are forwarded without any check between them. How they limit entries is
    ''' decided where the cache key is consumed.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' These overloads take no timeStamp and forward Nothing for it, as in the upper-only group.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The second argument being an Integer makes this the lower and upper form.
    ''' AverageReceived(state, 5, 10) lands here, while AverageReceived(state, 10) lands on the
    ''' overload with lower fixed at 0.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageReceived(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

#Region "Max Received"

    ''' <summary>
    ''' Overloads without bounds forward lower 0 and upper Integer.MaxValue, the widest range an
    ''' Integer can express. MaxReceived() therefore passes exactly the same arguments as
    ''' MaxReceived(Integer.MaxValue).
    ''' </summary>
    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived() As Integer
        Return getMaxReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp) As Integer
        Return getMaxReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState) As Integer
        Return getMaxReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
        Return getMaxReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer
        Return getMaxReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Integer
        Return getMaxReceived(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Integer
        Return getMaxReceived(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return getMaxReceived(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return getMaxReceived(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A single ConversationState binds here, while a single Integer binds to MaxReceived(upper)
    ''' further down. An enum value and an Integer holding the same number therefore reach different
    ''' overloads with different meanings.
    ''' </summary>
    Public Overloads Function MaxReceived(ByVal conversationState As ConversationState) As Integer
        Return getMaxReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal conversationType As ConversationType) As Integer
        Return getMaxReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal skill As Struct_Skill) As Integer
        Return getMaxReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal language As Struct_Language) As Integer
        Return getMaxReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Integer
        Return getMaxReceived(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Integer
        Return getMaxReceived(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return getMaxReceived(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return getMaxReceived(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MaxReceived(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMaxReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here on the overloads take upper and forward lower as 0, matching the AverageReceived
    ''' shorthands.
    ''' </summary>
    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMaxReceived(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The lone Integer is upper, not lower: MaxReceived(50) forwards lower 0 and upper 50.
    ''' </summary>
    Public Overloads Function MaxReceived(ByVal upper As Integer) As Integer
        Return getMaxReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return getMaxReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal upper As Integer) As Integer
        Return getMaxReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

#End Region

End Class
