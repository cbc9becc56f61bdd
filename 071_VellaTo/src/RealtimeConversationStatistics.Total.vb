' Counts conversations that match a filter made of a time stamp, a conversation state, a
' conversation type, a skill and a language, limited by lower and upper bounds, and exposes
' matching average queries. Each public Total overload fills in whatever filters the caller left
' out with fixed defaults and forwards all seven values to getTotal. getTotal first looks in the
' TotalResults cache, keyed by CacheKeyWithBounds. On a miss it sums each entry that getResultData
' returns, asking each entry's StateHistogram for its Total, and then stores the sum. The
' AverageTotal overloads fill defaults in the same way but pass the work to getAverageTotal, using
' 0 and Integer.MaxValue as bounds unless the caller gives an upper bound.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Fields"

#End Region

#Region "CurrentCount"

#Region "Total"

    ''' <summary>
    ''' The overloads in this group take only an upper bound, and every one passes 0 as lower. When
    ''' an argument is left out, the defaults are ConversationState.Initialized for state,
    ''' ConversationType.Undefined for type, and Nothing for skill and language. Because getTotal
    ''' also hands the state to StateHistogram.Total, Initialized decides which histogram values are
    ''' summed when the caller gives no state, so it is a real filter value and not an empty
    ''' placeholder.
    ''' </summary>
    Public Function Total(timeStamp As TimeStamp, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only the state is replaced here. For example, Total(ts, someState, 10) reaches getTotal as
    ''' (ts, someState, Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill is passed through, and language stays Nothing. Overloads are told apart only by
    ''' parameter type, so a new overload that repeats an existing list of types would not compile.
    ''' </summary>
    Public Function Total(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language come from the caller, while type falls back to
    ''' ConversationType.Undefined. This overload and the one before it are the only ones in this
    ''' group that take state, skill and language but no type.
    ''' </summary>
    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here to the end of the group, the overloads take no time stamp and pass Nothing in its
    ''' place. That Nothing goes into the cache key and into getResultData unchanged, so these calls
    ''' look up and store results under a key whose time stamp is Nothing.
    ''' </summary>
    Public Function Total(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Takes the state filter with no time stamp. The other filters are defaulted in the same way
    ''' as the timed overloads above, and lower is 0.
    ''' </summary>
    Public Function Total(conversationState As ConversationState, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Total(conversationType As ConversationType, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Total(skill As Struct_Skill, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Total(language As Struct_Language, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Total(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Total(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Total(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Total(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function Total(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Total(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Total(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Total(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Total(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last overload in this group. It takes skill and language only; state is
    ''' defaulted to Initialized, type to Undefined, lower to 0 and the time stamp to Nothing.
    ''' </summary>
    Public Function Total(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

#End Region

    ''' <summary>
    ''' This is the only Total overload that takes all seven values, and it forwards them to
    ''' getTotal unchanged, with no defaults. Use it when a caller needs a filter value that the
    ''' shorter overloads always replace, for example a non-zero lower bound together with every
    ''' filter.
    ''' </summary>
    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

#Region "Total with bounds"

    ''' <summary>
    ''' The overloads in this group take both bounds, and otherwise use the same defaults as the
    ''' group above. Lower and upper are given to StateHistogram.Total as they are, and both are
    ''' part of the cache key, so a call with the same filters but different bounds, such as (0, 10)
    ''' and (0, 20), is computed and cached as a separate entry.
    ''' </summary>
    Public Function Total(lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Bounds plus time stamp. Nothing else is filtered beyond the Initialized and Undefined
    ''' defaults.
    ''' </summary>
    Public Function Total(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language are given by the caller, and state falls back to Initialized. The
    ''' bounds are forwarded exactly as given; no check here makes sure that lower is not greater
    ''' than upper.
    ''' </summary>
    Public Function Total(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    Public Function Total(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads from here to the end of the group leave out the time stamp and pass Nothing
    ''' for it, as the matching overloads in the first group do.
    ''' </summary>
    Public Function Total(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    Public Function Total(conversationState As ConversationState, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function Total(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Total(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Total(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function Total(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Total(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Total(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function Total(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function Total(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Total(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function Total(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Total(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function Total(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the last bounded overload. It takes skill and language, and defaults state, type and
    ''' time stamp as the others do.
    ''' </summary>
    Public Function Total(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

    ''' <summary>
    ''' Shared worker for every Total overload. It returns a cached count when one exists for the
    ''' exact key; otherwise it computes the count, stores it and returns it. Any exception is
    ''' logged and turned into 0, which looks the same as a real count of zero, and nothing is
    ''' stored in that case, so the next call with the same key tries the computation again.
    ''' </summary>
    Private Function getTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Try
            ' Nothing assigned to an Integer is 0. This is also the value TryGetValue leaves in
            ' result when the key is missing.
            Dim result As Integer = Nothing
            ' The key holds all seven inputs, including both bounds, so every distinct combination
            ' of filter and bounds has its own cache slot.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' On a hit, the stored count is returned at once, and neither getResultData nor any
            ' histogram is read. Within this method, entries are only ever added or overwritten,
            ' never removed.
            If TotalResults.TryGetValue(key, result) = False Then
                ' getResultData receives the same key used for the cache. The code needs its
                ' result to have a Count and entries with a Value that exposes StateHistogram. If
                ' it returned Nothing, reading Count would throw, the catch below would log the
                ' exception, and 0 would be returned without being cached.
                Dim resultData = getResultData(key)
                ' Sum over an empty sequence would also give 0, so this branch only makes the zero
                ' case explicit. Either way, an empty result is stored as 0 under the key.
                If resultData.Count > 0 Then
                    ' Each entry's histogram counts the requested state between lower and upper,
                    ' and those counts are added up. Example: two entries whose histograms return
                    ' 3 and 5 give 8, which is cached and returned. A later identical call then
                    ' gets 8 straight from TotalResults.
                    result = resultData.Sum(Function(a) a.Value.StateHistogram.Total(conversationState, lower, upper))
                Else
                    result = 0
                End If
                ' If another caller stored this key between the lookup and this line, the update
                ' function replaces that value with this result, because both the add value and
                ' the update function give the same number.
                TotalResults.AddOrUpdate(key, result, Function(k, v) result)
            End If
            ' Returned both after a cache hit and after a fresh computation; only the catch path
            ' skips this line.
            Return result
        Catch ex As Exception
            ' The exception is passed to GeneralTrace.Trace.Error and not thrown again, so callers
            ' of Total never see it and receive 0 from the line below.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception. Nothing as the Integer return value is 0.
        Return Nothing
    End Function

#End Region

#Region "CurrentAverage"

#Region "AverageDuration"

    ''' <summary>
    ''' The overloads in this group compute averages with no bound given by the caller: each passes
    ''' 0 as lower and Integer.MaxValue as upper, so the widest Integer range is used. This overload
    ''' forwards every filter as given, and the ones after it replace missing filters with the same
    ''' defaults that Total uses.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotal(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no arguments, state is Initialized, type is Undefined, and time stamp, skill and
    ''' language are all Nothing. Only the fixed bounds 0 and Integer.MaxValue are passed with them.
    ''' </summary>
    Public Overloads Function AverageTotal() As Double
        Return getAverageTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp only. The other filters take the defaults, and the bounds are the full range as
    ''' in the rest of this group.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp) As Double
        Return getAverageTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getAverageTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getAverageTotal(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getAverageTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getAverageTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getAverageTotal(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getAverageTotal(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
        Return getAverageTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language come from the caller, type falls back to Undefined, and the bounds
    ''' span 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotal(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageTotal(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageTotal(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageTotal(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageTotal(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotal(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here to the end of the group, the overloads leave out the time stamp and pass Nothing
    ''' for it. The remaining filters and the full-range bounds follow the same pattern as the timed
    ''' overloads above.
    ''' </summary>
    Public Overloads Function AverageTotal(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotal(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State only. Note that the single-parameter overloads AverageTotal(conversationState) and
    ''' AverageTotal(upper) are told apart only by parameter type.
    ''' </summary>
    Public Overloads Function AverageTotal(conversationState As ConversationState) As Double
        Return getAverageTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(conversationType As ConversationType) As Double
        Return getAverageTotal(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(skill As Struct_Skill) As Double
        Return getAverageTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(language As Struct_Language) As Double
        Return getAverageTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getAverageTotal(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getAverageTotal(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(conversationState As ConversationState, language As Struct_Language) As Double
        Return getAverageTotal(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotal(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageTotal(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageTotal(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageTotal(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageTotal(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageTotal(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotal(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the last full-range average overload. It passes skill and language, with the default
    ''' state, type and time stamp.
    ''' </summary>
    Public Overloads Function AverageTotal(skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#End Region

    ''' <summary>
    ''' Takes every filter plus an upper bound, and passes Nothing as lower instead of the 0 used by
    ''' the group above. Unlike Total, no AverageTotal overload lets the caller choose the lower
    ''' bound.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, conversationType, skill, language, Nothing, upper)
    End Function

#Region "AverageTotal"

    ''' <summary>
    ''' The overloads in this group take an upper bound from the caller and pass Nothing as lower.
    ''' This one uses every default filter, so AverageTotal(n) differs from AverageTotal() only by
    ''' its upper bound of n instead of Integer.MaxValue.
    ''' </summary>
    Public Overloads Function AverageTotal(upper As Integer) As Double
        Return getAverageTotal(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Adds a time stamp to the upper-bounded average; the other filters stay at their defaults.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, upper As Integer) As Double
        Return getAverageTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' State and upper bound from the caller. Type falls back to Undefined, skill and language to
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageTotal(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Skill with an upper bound. State falls back to Initialized and type to Undefined, as in the
    ''' matching Total overloads.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

    Public Overloads Function AverageTotal(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return getAverageTotal(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' This is the last overload in the file. It passes time stamp, state and type from the caller,
    ''' Nothing for skill, language and lower, and the given upper bound.
    ''' </summary>
    Public Overloads Function AverageTotal(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageTotal(timeStamp, conversationState, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

#End Region

#End Region

End Class
