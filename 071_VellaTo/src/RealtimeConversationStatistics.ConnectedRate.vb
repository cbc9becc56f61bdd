' Computes connected-conversation rates from the real-time statistics, filtered by any mix of
' conversation state, conversation type, skill and language, within a lower and upper bound. Every
' public ConnectedRate overload forwards to getConnectedRate, always with Nothing as the time
' stamp, and fills each omitted filter with ConversationState.Initialized,
' ConversationType.Undefined or Nothing. getConnectedRate builds a CacheKeyWithBounds from all
' seven arguments and returns the rate stored in ConnectedRateResults when there is one. Otherwise
' it reads the matching entries through getResultData, averages their connected counts, and stores
' the result under that key. The MaxConnectedRate overloads fill omitted filters the same way,
' default the bounds to 0 and Integer.MaxValue, and forward to getMaxConnectedRate.
Imports System.Collections.Concurrent
Imports wellevex.CoreLib.ilx
Imports VellaTo.GeneralDefinitions
Imports VellaTo.RealtimeConversationStatistics.GeneralFunctions
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "ConnectedRate"
    ''' <summary>
    ''' Most specific ConnectedRate form: the caller supplies every filter and both bounds. As in
    ''' every overload of this region, the time stamp slot receives Nothing, so neither the cache
    ''' key nor the data request built from here ever carries a time stamp. Lower and upper reach
    ''' both the cache key and OutcomeHistogram.Connected unchanged.
    ''' </summary>
    Public Function ConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the state filter is chosen. The type slot gets ConversationType.Undefined, and skill
    ''' and language get Nothing. The overloads below use these same fill-in values for omitted
    ''' arguments. For example, ConnectedRate(s, 1, 5) and ConnectedRate(s,
    ''' ConversationType.Undefined, 1, 5) pass identical arguments to getConnectedRate, so they
    ''' build equal keys and share one cached rate.
    ''' </summary>
    Public Function ConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type-only filter. The state slot is filled with ConversationState.Initialized, the value
    ''' used for an omitted state throughout this file. So
    ''' ConnectedRate(ConversationState.Initialized, t, 0, 10) and ConnectedRate(t, 0, 10) reach
    ''' getConnectedRate with the same arguments and cannot be told apart there.
    ''' </summary>
    Public Function ConnectedRate(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill-only filter. State and type take their fill-in values, and language is Nothing.
    ''' </summary>
    Public Function ConnectedRate(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language-only filter. State and type take their fill-in values, and skill is Nothing.
    ''' </summary>
    Public Function ConnectedRate(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here the overloads take two or three filters. Each one only reorders its parameters
    ''' into the fixed slot order of getConnectedRate: time stamp, state, type, skill, language,
    ''' lower, upper. Any slot it does not take gets its fill-in value.
    ''' </summary>
    Public Function ConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function ConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function ConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language are given. Only the type slot is filled with
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function ConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function ConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function ConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads without a state parameter start here. Each sends ConversationState.Initialized in
    ''' that slot.
    ''' </summary>
    Public Function ConnectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function ConnectedRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function ConnectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language together, with state and type at their fill-in values. This is the last
    ''' ConnectedRate overload before the shared worker.
    ''' </summary>
    Public Function ConnectedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker behind every ConnectedRate overload. If ConnectedRateResults already holds the
    ''' key, it returns that rate. Otherwise it divides the summed connected counts by the entry
    ''' count times StatisticsConfiguration.EntryWidth, stores the quotient and returns it. Any
    ''' exception is logged through GeneralTrace.Trace.Error and turned into 0, the same value
    ''' produced when no entries match. A caller therefore sees no difference between empty data and
    ''' a failure.
    ''' </summary>
    Private Function getConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Assigned only on the success path. The error path leaves through ErrorExit and never
        ' reads it.
        Dim result As Double
        Try
            Dim rate As Double
            ' The key holds all seven arguments, bounds included, so the same filters with bounds
            ' 0 to 10 and 0 to 20 are cached and looked up as two separate entries. getResultData
            ' receives this same key object to select the entries, so the filters and the cache
            ' slot always agree.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit, the stored rate is used without calling getResultData. The value returned
            ' is the one computed when the key was first filled; nothing in this method removes or
            ' refreshes a stored rate.
            If Not ConnectedRateResults.TryGetValue(cacheKey, rate) Then
                ' Each item is read as a key-value pair whose Value carries an OutcomeHistogram.
                ' Only those values feed the rate; the pair keys are not used.
                Dim entries = getResultData(cacheKey)
                ' Read once, then used both for the empty check and as part of the divisor.
                Dim count As Integer = entries.Count
                ' Requiring at least one entry keeps the count factor of the divisor above zero.
                ' With no entries, the sum would be over nothing and the rate meaningless.
                If count > 0 Then
                    ' Each entry adds its connected conversations within the bounds, and the
                    ' total is divided by entries times
                    ' StatisticsConfiguration.EntryWidth. For example, 12 entries holding 3
                    ' connected calls, with an EntryWidth of 2, give 3 / (12 * 2) = 0.125; with an
                    ' EntryWidth of 1 the same data gives 0.25. The / operator in Visual Basic
                    ' does not truncate, so the fraction survives even when both operands are
                    ' whole numbers.
                    rate = (entries.Sum(Function(kvp) kvp.Value.OutcomeHistogram.Connected(lower, upper)) / (count * StatisticsConfiguration.EntryWidth))
                Else
                    ' No matching entries yields 0, and this 0 is cached below like any computed
                    ' rate. A later call with the same key returns it from the cache even if
                    ' entries have appeared since.
                    rate = 0
                End If
                ' The update function ignores the existing value and returns this rate. So if
                ' another call stored a rate under the same key after the TryGetValue miss, the
                ' key still ends up holding the value just computed. Only cache misses reach this
                ' line.
                ConnectedRateResults.AddOrUpdate(cacheKey, rate, Function(key, val) rate)
            End If
            ' Cached and freshly computed rates both leave through this assignment, so both paths
            ' return the same way.
            result = rate
        Catch ex As Exception
            ' Failures from building the key, the lookup, getResultData or the sum are logged
            ' here. An exception raised before AddOrUpdate leaves nothing stored, so the next call
            ' with the same arguments computes again instead of reusing a failed result.
            GeneralTrace.Trace.Error(ex)
            ' Jumps past the normal Return so that the error path always yields 0, not whatever
            ' result held.
            GoTo ErrorExit
        End Try

        ' Reached only when the Try block finished without an exception.
        Return result

ErrorExit:
        ' Error exit. Returns 0, indistinguishable from the value for a key with no matching
        ' entries.
        Return 0
    End Function
#End Region

#Region "MaxConnectedRate"
    ''' <summary>
    ''' Full filter set with a time stamp, and the default bounds 0 to Integer.MaxValue. Like every
    ''' MaxConnectedRate overload, it does no work of its own and forwards straight to
    ''' getMaxConnectedRate. Unlike the ConnectedRate family, these overloads accept a time stamp
    ''' and pass it through unchanged.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No arguments: the time stamp is Nothing, every filter takes its fill-in value, and the
    ''' bounds span 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MaxConnectedRate() As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads from here through the four-argument time-stamped forms take a time stamp and
    ''' pass it on. Omitted filters are filled exactly as in the parameterless form, and the bounds
    ''' stay at 0 and Integer.MaxValue.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Two-filter combinations with a time stamp. Each places its arguments into the fixed slot
    ''' order: time stamp, state, type, skill, language, lower, upper.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The same filter combinations now appear without a time stamp, which is sent as Nothing. The
    ''' bounds still default to 0 and Integer.MaxValue.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State-only filter with no time stamp. VB picks among these same-named overloads by exact
    ''' argument type, so a ConversationState argument binds here and a bare Integer binds to the
    ''' upper-bound form further down.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState) As Double
        Return getMaxConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal conversationType As ConversationType) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal skill As Struct_Skill) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
        Return getMaxConnectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill) As Double
        Return getMaxConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getMaxConnectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type combined with skill or language, with no time stamp. The state slot receives
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxConnectedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Upper-bound variants start here. Lower is fixed at 0 and only upper comes from the caller,
    ''' so passing 30 limits the bounds to 0 through 30. This first one carries the full filter set
    ''' and a time stamp.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' A single Integer argument matches this overload exactly, so MaxConnectedRate(30) is read as
    ''' bounds 0 to 30 with no time stamp and all filters at their fill-in values.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time-stamped upper-bound forms follow. Each mirrors one of the default-bound forms above,
    ''' with upper replacing Integer.MaxValue.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with a time stamp and an upper bound. The type slot alone is
    ''' filled with ConversationType.Undefined.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper-bound forms without a time stamp begin here. Each sends Nothing in the time stamp slot
    ''' and 0 as lower.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' A state plus an Integer binds here, while two Integers bind to the lower-and-upper form
    ''' below, because VB matches overloads by exact argument type.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type with skill and/or language and an upper bound. State takes
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxConnectedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Fully general form: all seven arguments go to getMaxConnectedRate as given, in the same slot
    ''' order getConnectedRate uses.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both bounds are chosen, all filters take their fill-in values, and there is no time stamp.
    ''' Two Integer arguments match this overload exactly, so MaxConnectedRate(5, 10) spans 5 to 10.
    ''' It is not read as a state with an upper bound.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time-stamped forms with both bounds follow. The caller controls lower here, unlike the
    ''' upper-only forms, which pin it to 0.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Two filters with a time stamp and both bounds. Omitted skill and language go as Nothing.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with a time stamp and both bounds. Only the type slot is filled
    ''' with ConversationType.Undefined.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill with a time stamp and both bounds. State takes ConversationState.Initialized,
    ''' and language is Nothing.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type and language with a time stamp and both bounds. State takes
    ''' ConversationState.Initialized, and skill is Nothing.
    ''' </summary>
    Public Function MaxConnectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMaxConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
#End Region


End Class

' ReSharper restore PossibleNullReferenceException
