Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf


Partial Public Class RealtimeConversationStatistics

#Region "Private Fields"

#End Region

#Region "Private Methods"

    '''<summary>
    ''' Gets the minimum rate for a given key, updating the result cache as needed
    '''</summary>
    Private Function getMinRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Try

            Dim result As Double = 0
            ' Every argument, lower and upper included, is part of the key. Each distinct
            ' combination of filters and bounds gets its own cache entry, and calls that differ
            ' only in their bounds never share a result.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' On a hit, getResultData is not called at all. Changes to the underlying data are
            ' therefore not seen for a key that is already cached.
            If Not MinRateResults.TryGetValue(cacheKey, result) Then

                Dim resultData = getResultData(cacheKey)
                ' Min throws on an empty sequence, so the count check has to come first. It also
                ' keeps the entry count in the divisor from being zero.
                If resultData.Count > 0 Then
                    ' Divides the smallest Rate among the entries by the entry count times
                    ' StatisticsConfiguration.EntryWidth. With rates 3, 5 and 8 and an EntryWidth
                    ' of 2 this gives 3 / (3 * 2) = 0.5. A larger entry count lowers the result
                    ' even when the minimum stays the same.
                    result = resultData.Min(Function(item) item.Value.OutcomeHistogram.Count(lower, upper)) / (resultData.Count * StatisticsConfiguration.EntryWidth)
                Else
                    result = 0.0
                End If

                ' The update delegate ignores any value already stored. If two threads miss the
                ' cache for the same key at once, both compute a result and the last one to write
                ' wins. The empty case is stored as well, so a key that once had no data keeps
                ' returning 0.0 until its entry is removed from MinRateResults.
                MinRateResults.AddOrUpdate(cacheKey, result, Function() result)

            End If

            Return result

        Catch ex As Exception
            ' Any exception raised while building the key, reading the data or updating the cache
            ' is logged here and not rethrown. The method then falls through to the final Return.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Reached only after an exception. A caller cannot tell a failure from a key with no data,
        ' since both come back as 0.
        Return 0

    End Function

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        ' Every AverageRate overload forwards to getAverageRate. Any filter that is not passed
        ' gets the same default: Nothing for timeStamp, skill and language,
        ' ConversationState.Initialized for the state, ConversationType.Undefined for the type, 0
        ' for lower and Integer.MaxValue for upper. This overload leaves out only the bounds, so
        ' the range runs from 0 to the largest Integer.
        Return getAverageRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate() As Double
        ' Every argument takes its default. getAverageRate receives the same values as it would
        ' from the seven-argument overload called with those defaults written out.
        Return getAverageRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getAverageRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        ' When only a type is given, the state is still passed as ConversationState.Initialized.
        ' Every overload without a state argument does the same.
        Return getAverageRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getAverageRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getAverageRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
        Return getAverageRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        ' With no timeStamp argument, Nothing is passed in its place. This is true of every
        ' overload whose first parameter is a state, type, skill, language or bound.
        Return getAverageRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState) As Double
        ' Binds only when the argument is typed as ConversationState. A plain Integer argument
        ' resolves to the overload taking upper, because an exact Integer match is preferred over
        ' a conversion to the enum.
        Return getAverageRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationType As ConversationType) As Double
        ' Binds only when the argument is typed as ConversationType. A plain Integer resolves to
        ' the upper-only overload instead.
        Return getAverageRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(skill As Struct_Skill) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(language As Struct_Language) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getAverageRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getAverageRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, language As Struct_Language) As Double
        Return getAverageRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        ' The overloads from here to the lower-and-upper group take an explicit upper, with lower
        ' fixed at 0. They repeat the filter combinations of the unbounded group above in the same
        ' order, each one ending in upper.
        Return getAverageRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(upper As Integer) As Double
        ' A single Integer argument lands here as the upper bound, with lower at 0 and every
        ' filter at its default.
        Return getAverageRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, upper As Integer) As Double
        ' Two arguments bind here only when the first is typed as ConversationState. Two Integer
        ' arguments resolve to the lower-and-upper overload instead.
        Return getAverageRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationType As ConversationType, upper As Integer) As Double
        ' Two arguments bind here only when the first is typed as ConversationType. Otherwise two
        ' Integers go to the lower-and-upper overload.
        Return getAverageRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(skill As Struct_Skill, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        ' The only overload that passes all seven arguments through as given. Every other overload
        ' is this call with some defaults filled in. lower and upper are forwarded without
        ' reordering or range checks.
        Return getAverageRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(lower As Integer, upper As Integer) As Double
        ' Two Integer arguments resolve here, with every filter at its default. The overloads that
        ' take a state or type followed by upper are reached only when the first argument is typed
        ' as that enum.
        Return getAverageRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        ' The overloads from here on take both bounds. They repeat the filter combinations of the
        ' unbounded group in the same order, each one ending in lower and upper.
        Return getAverageRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        ' Three arguments bind here when the first is typed as ConversationState. Each of the
        ' state-only, type-only, skill-only and language-only bounded overloads differs from its
        ' neighbours only in the type of its first parameter. The argument's declared type alone
        ' decides which filter it fills.
        Return getAverageRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the average rate using the conversation state and based on the given key. Returned values are normalized over the whole daytime.
    ''' </summary>
    Public Function AverageRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

End Class
