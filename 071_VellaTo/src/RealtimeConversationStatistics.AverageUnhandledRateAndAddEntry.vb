' Computes cached, filtered averages of unhandled conversations and takes in new
' conversation-state and statistics records for a partial RealtimeConversationStatistics class.
' Every public AverageUnhandledRate overload fills its missing filters with fixed defaults and
' forwards to getAverageUnhandledRate. That method checks averageUnhandledRateResults first and,
' on a miss, averages the histograms returned by getResultData and stores the result under the
' same key. Incoming records are posted to AddStatusActionBlock or AddStatisticsActionBlock rather
' than applied at once. HandleConversationStateStatistics folds a state record into the matching
' entry's per-state histogram under cloneLock, then marks the object changed and notifies
' listeners. Init must supply StatisticsConfiguration before the width, histogram and bucketing
' helpers can work.
Option Explicit On
Option Strict On

Imports wellevex
Imports wellevex.ServerTime
Imports System.Collections.Concurrent
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Partial Public Class RealtimeConversationStatistics

#Region " ... properties ..."
#End Region

#Region " ... public average statistics methods ..."

    ''' <summary>
    ''' The defaults used by the overloads are: no time stamp (Nothing),
    ''' ConversationState.Initialized, ConversationType.Undefined, no skill, no language and lower
    ''' bound 0. This overload and the one below still pass a time stamp positionally, while the
    ''' overloads without a timeStamp parameter pass Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function


    ''' <summary>
    ''' Overloads with only an upper bound always pass lower 0, so the unhandled count covers the
    ''' histogram range from 0 to upper.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationType As ConversationType, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(skill As Struct_Skill, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(language As Struct_Language, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=0, upper:=upper)
    End Function

    ''' <summary>
    ''' Full-argument form: every filter and both bounds are passed through unchanged. It reaches
    ''' the same cache key as any shorter overload that ends up with equal arguments.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The bounds-only form asks for the average across every entry that getResultData returns for
    ''' the all-default key.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=timeStamp, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=timeStamp, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=timeStamp, conversationState:=conversationState, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=timeStamp, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=timeStamp, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=Nothing, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=conversationState, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=skill, language:=Nothing, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=Nothing, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=conversationType, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    Public Overloads Function AverageUnhandledRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageUnhandledRate(timeStamp:=Nothing, conversationState:=ConversationState.Initialized, conversationType:=ConversationType.Undefined, skill:=skill, language:=language, lower:=lower, upper:=upper)
    End Function

    ''' <summary>
    ''' Returns the cached value when one exists. Otherwise it averages
    ''' OutcomeHistogram.Unhandled(lower, upper) over the entries selected for the key, divides that
    ''' mean by entry count times EntryWidth, and caches the result. An empty selection yields 0 and
    ''' that 0 is cached too. Any exception is logged and 0 is returned without caching anything.
    ''' </summary>
    Private Function getAverageUnhandledRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Try
            Dim myResult As Double
            ' Both bounds are part of the key, so the same filters with different ranges are
            ' cached separately. Key equality depends on CacheKeyWithBounds and is what decides a
            ' cache hit.
            Dim myKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' A hit returns the stored value no matter what records have arrived since it was
            ' computed. Nothing in this method removes or refreshes cache entries.
            If Not averageUnhandledRateResults.TryGetValue(myKey, myResult) Then
                Dim myResultData = getResultData(myKey)
                ' This guard avoids calling Average on an empty sequence, which throws
                ' InvalidOperationException.
                If myResultData.Count > 0 Then
                    ' Worked example: two entries with Unhandled values 4 and 6 give a mean of 5.
                    ' With EntryWidth 60 the result is 5 / (2 * 60) ≈ 0.0417. The divisor contains
                    ' the entry count even though Average has already divided by it once.
                    myResult = myResultData.Average(Function(Pair) Pair.Value.OutcomeHistogram.Unhandled(lower, upper)) / (myResultData.Count * StatisticsConfiguration.EntryWidth)
                Else
                    myResult = 0
                End If
                ' If another thread stored a value for the same key between the lookup and this
                ' call, updateValueFactory replaces it with the value just computed, so the last
                ' writer wins.
                averageUnhandledRateResults.AddOrUpdate(key:=myKey,
                                                        addValue:=myResult,
                                                        updateValueFactory:=Function(i, oldValue) myResult)
            End If
            Return myResult
        Catch e As Exception
            ' Errors from getResultData, the histogram or a missing configuration end up here.
            ' Callers cannot tell a failed computation from a true rate of 0.
            GeneralTrace.Trace.[Error](e)
        End Try
        Return 0
    End Function




#End Region

#Region " ... public data access methods ..."

    ''' <summary>
    ''' Stores the configuration and the available skills and languages. The sequences are kept as
    ''' given, not enumerated or copied here. The configuration helpers below and the bucketing in
    ''' HandleConversationStateStatistics need this to have run first.
    ''' </summary>
    Public Sub Init(
                   skills As IEnumerable(Of Struct_Skill),
                   Languages As IEnumerable(Of Struct_Language),
                   statisticsConfiguration As Struct_StatisticsConfiguration)
        Try
            Me.StatisticsConfiguration = statisticsConfiguration
            Me.SkillsAvailable = skills
            Me.LanguagesAvailable = Languages
        Catch e As Exception
            GeneralTrace.Trace.[Error](e)
        End Try
    End Sub

    ''' <summary>
    ''' These pass-throughs dereference StatisticsConfiguration directly. Before Init they throw
    ''' NullReferenceException instead of returning a default.
    ''' </summary>
    Public Function MaxTotalWidth() As Integer
        Return Me.StatisticsConfiguration.MaxTotalWidth
    End Function

    Public Function EntryWidth() As Integer
        Return Me.StatisticsConfiguration.EntryWidth
    End Function
    ''' <summary>
    ''' Returns the configured HistogramBins array itself, so a caller that changes its elements
    ''' changes the configuration's array.
    ''' </summary>
    Public Function HistogramCuts() As Integer()
        Return Me.StatisticsConfiguration.HistogramBins
    End Function


    ''' <summary>
    ''' Collects the distinct time stamps of ConversationStatisticsStore keys in the order the keys
    ''' are enumerated. Each key yields a new TimeStamp wrapper.
    ''' </summary>
    Public Function getTimeStamps() As IEnumerable(Of TimeStamp)
        Dim myResult = New List(Of TimeStamp)
        For Each myKey In ConversationStatisticsStore.Keys
            Dim myTimeStamp = New TimeStamp() With {.TimeStamp = myKey.TimeStamp}
            ' Whether duplicates are removed depends on TimeStamp equality, because List.Contains
            ' uses Equals. Each check scans the list built so far, so the cost grows with the
            ' square of the number of distinct stamps.
            If Not myResult.Contains(myTimeStamp) Then
                myResult.Add(myTimeStamp)
            End If
        Next
        Return myResult
    End Function

    ''' <summary>
    ''' Returns the latest key time stamp when the store has keys. If the store is empty it falls
    ''' back to the current server time bucketed by the configuration. Without a configuration it
    ''' falls back to the local clock.
    ''' </summary>
    Public Function MaxTimeStamp() As Date
        If ConversationStatisticsStore.Keys IsNot Nothing AndAlso
            ConversationStatisticsStore.Keys.Count > 0 Then
            Return ConversationStatisticsStore.Keys.Max(Function(Key) Key.TimeStamp)
        ElseIf StatisticsConfiguration IsNot Nothing Then
            ' GetTimeStamp maps the current server time to a time stamp. With an empty store,
            ' MinTimeStamp makes the same call, so both usually agree unless the clock crosses a
            ' bucket boundary between the two calls.
            Return StatisticsConfiguration.GetTimeStamp(ServerTime.Now)
        Else
            ' This last fallback uses the local Now rather than ServerTime.Now.
            Return Now
        End If
    End Function

    ''' <summary>
    ''' Mirror of MaxTimeStamp that uses the earliest key time stamp, with the same two fallbacks
    ''' for an empty store.
    ''' </summary>
    Public Function MinTimeStamp() As Date
        If ConversationStatisticsStore.Keys IsNot Nothing AndAlso
            ConversationStatisticsStore.Keys.Count > 0 Then
            Return ConversationStatisticsStore.Keys.Min(Function(Key) Key.TimeStamp)
        ElseIf StatisticsConfiguration IsNot Nothing Then
            Return StatisticsConfiguration.GetTimeStamp(ServerTime.Now)
        Else
            Return Now
        End If
    End Function

    ''' <summary>
    ''' Width is one EntryWidth plus the seconds between the earliest and latest stamps. Example:
    ''' keys from 10:00:00 to 10:05:00 with EntryWidth 60 give 60 + 300 = 360. With an empty store
    ''' or a single stamp it is just EntryWidth. Min and Max are each evaluated twice, and each call
    ''' scans the keys.
    ''' </summary>
    Public Function TotalWidth() As Integer
        Return CInt(Me.EntryWidth + If(MinTimeStamp < MaxTimeStamp, (MaxTimeStamp - MinTimeStamp).TotalSeconds, 0))
    End Function

    ''' <summary>
    ''' Builds a RealtimeConversationStateData from separate values and queues it. The work is done
    ''' later by whatever consumes AddStatusActionBlock, so the statistics do not change before this
    ''' call returns.
    ''' </summary>
    Public Sub AddOrUpdateStateEntry(
        conversationType As ConversationType,
         conversationState As GeneralEnums.ConversationState,
        endTime As Date,
        startTime As Date,
        skill As Struct_Skill,
        language As Struct_Language,
        conversationStartTime As Date)
        Try
            ' Records with ConversationType.Undefined are dropped here and only traced. The
            ' AddOrUpdateEntry overloads below do no such filtering.
            If Not conversationType = ConversationType.Undefined Then
                Dim myData = New RealtimeConversationStateData()
                ' A missing language or skill is stored as ID 0, so records without one share a
                ' single 0 bucket in the statistics key.
                myData.LanguageId = If(language Is Nothing, 0, language.ID)
                myData.ConversationStartTime = conversationStartTime
                myData.StateEndTime = endTime
                myData.StateStartTime = startTime
                myData.ConversationType = conversationType
                myData.SkillId = If(skill Is Nothing, 0, skill.ID)
                myData.State = conversationState
                ' The Boolean result of Post is ignored, so a record the block declines is lost
                ' without any trace.
                AddStatusActionBlock.Post(myData)
            Else
                ' The trace shows only the end time, not the type, skill or language.
                GeneralTrace.Trace.Info("Ignore entry for End[", endTime, "]")
            End If
        Catch e As Exception
            GeneralTrace.Trace.[Error](e)
        End Try
    End Sub
    ''' <summary>
    ''' Queues a ready-made state record as is, without the Undefined-type check used by
    ''' AddOrUpdateStateEntry.
    ''' </summary>
    Public Sub AddOrUpdateEntry(Data As RealtimeConversationStateData)
        Try
            AddStatusActionBlock.Post(Data)
        Catch e As Exception
            GeneralTrace.Trace.[Error](e)
        End Try
    End Sub

    ''' <summary>
    ''' Aggregated statistics records go to a separate block, so they are processed apart from the
    ''' state records.
    ''' </summary>
    Public Sub AddOrUpdateEntry(Data As RealtimeConversationStatisticsData)
        Try
            AddStatisticsActionBlock.Post(Data)
        Catch e As Exception
            GeneralTrace.Trace.[Error](e)
        End Try

    End Sub

    ''' <summary>
    ''' Folds one state record into the histogram for its state. The entry is chosen by the bucketed
    ''' conversation start time (not the state's own start), conversation type, skill ID and
    ''' language ID. After that the object is marked changed and listeners are told, even when no
    ''' entry was found.
    ''' </summary>
    Private Sub HandleConversationStateStatistics(Data As RealtimeConversationStateData)
        ' The whole update, including the event and the hook, runs while holding cloneLock. Slow
        ' event handlers therefore delay anything else that waits on this lock.
        SyncLock cloneLock
            Try
                ' Two records from the same conversation always map to the same time bucket, even
                ' if their states happened in different buckets.
                Dim myConversationStateStatisticsKey = New RealtimeConversationStatisticsKey(StatisticsConfiguration.GetTimeStamp(Data.ConversationStartTime), Data.ConversationType, Data.SkillId, Data.LanguageId)
                Dim myEntry As RealtimeConversationStatisticsEntry = GetEntry(myConversationStateStatisticsKey)
                ' When GetEntry returns Nothing the record changes no histogram, but SetChanged
                ' and the notifications below still run.
                If myEntry IsNot Nothing Then
                    Dim myConversationStateHistogram = myEntry.StateHistogram(Data.State)
                    ' The bin comes from the duration in seconds, computed before the totals are
                    ' updated. It is applied last, through IncrementOrUpdateCount.
                    Dim myHistogramBin = StatisticsConfiguration.GetHistogramBin(Data.Duration.TotalSeconds)
                    myConversationStateHistogram.Duration += Data.Duration
                    ' Max and Min are compared by ticks. MinDuration can only fall, so whatever
                    ' value it starts with is a floor that later records cannot raise.
                    myConversationStateHistogram.MaxDuration = New TimeSpan(Math.Max(myConversationStateHistogram.MaxDuration.Ticks, Data.Duration.Ticks))
                    myConversationStateHistogram.MinDuration = New TimeSpan(Math.Min(myConversationStateHistogram.MinDuration.Ticks, Data.Duration.Ticks))
                    myConversationStateHistogram.IncrementOrUpdateCount(myHistogramBin)
                End If
                ' The object is flagged changed before listeners run, so a handler that reads the
                ' changed state already sees it set.
                Me.SetChanged()
                ' An exception thrown by a handler is caught below and logged. In that case
                ' OnRealtimeConversationStateStatisticsDataAdded is skipped for this record.
                RaiseEvent RealtimeConversationStateStatisticsDataAdded(Me, New RealtimeConversationStateStatisticsAddedEventArgs() With {.Data = Data})
                OnRealtimeConversationStateStatisticsDataAdded(Data)
            Catch e As Exception
                GeneralTrace.Trace.[Error](e)
            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Empty extension point that a subclass can override. It is called after the event, inside
    ''' cloneLock, with the same record that was just processed.
    ''' </summary>
    Public Overridable Sub OnRealtimeConversationStateStatisticsDataAdded(Data As RealtimeConversationStateData)
    End Sub

#End Region

#Region " ... dump functions ..."
#End Region

End Class
