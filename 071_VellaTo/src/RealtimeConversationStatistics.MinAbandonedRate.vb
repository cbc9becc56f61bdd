' Computes abandoned-rate figures for conversation statistics, filtered by any mix of time stamp,
' conversation state, conversation type, skill and language, plus lower and upper bounds that go
' to each entry's OutcomeHistogram.Abandoned. Each public MinAbandonedRate overload fills the
' filters it does not take with fixed defaults and passes everything to getMinAbandonedRate. That
' method looks the full argument set up in MinAbandonedRateResults, and only on a miss asks
' getResultData for the matching entries, computes the value and stores it. AverageAbandonedRate
' overloads fill the same defaults, fix the lower bound at 0, and pass to getAverageAbandonedRate.
' In the minimum path, exceptions are logged and come back as 0.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Variables Realtime Result Data"

#End Region

#Region "Variables Min Result"

    'Caching min abandonedrate results for fast access

#End Region

#Region "Functions MinAbandonedRate"

    ''' <summary>
    ''' Time stamp and bounds only. The state defaults to ConversationState.Initialized, the type to
    ''' ConversationType.Undefined, and skill and language to Nothing. Every other overload uses
    ''' these same defaults for whatever it omits, so spelling a default out explicitly reaches
    ''' getMinAbandonedRate with identical arguments.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        ' Lower and upper are forwarded exactly as given, with no ordering or range check here.
        ' Whatever OutcomeHistogram.Abandoned does with them decides the result, and they also
        ' become part of the cache key.
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' ConversationState and ConversationType are different enum types, so overloads with the same
    ''' parameter count still resolve by the type of the second argument.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Giving a type leaves the state at Initialized, so choosing a type never changes the state
    ''' filter passed on.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill only. Language goes in as Nothing, and the state and type take their defaults.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language is the fifth argument of getMinAbandonedRate, after skill, which this overload
    ''' fills with Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type given together. Skill and language are both Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Of the four filters, only skill is given besides the state. The type is forced to Undefined.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language are given, so the conversation type is the only filter left at its
    ''' Undefined default.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only language is left out here. It is passed as Nothing while the three other filters come
    ''' from the caller.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Mirrors the previous overload with language in place of skill, which is therefore passed as
    ''' Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The state stays Initialized in every overload that does not take a state, including this
    ''' one.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the state is supplied. The state is forced to Initialized, so a caller
    ''' needing another state must use an overload that takes one.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language together, with the state and type at their defaults.
    ''' </summary>
    Public Function MinAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Begins the overloads that take no time stamp. Nothing is passed in its place, so the cache
    ''' key and getResultData receive Nothing for the time stamp, while the other filters follow the
    ''' same defaults as the timed forms.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The state is the only filter. Time stamp, skill and language are Nothing, and the type is
    ''' Undefined.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinAbandonedRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A Struct_Skill argument selects this overload over the language one by type, since both take
    ''' one filter plus the bounds.
    ''' </summary>
    Public Function MinAbandonedRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinAbandonedRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed counterpart of the state-and-type overload. The arguments match it except for the
    ''' Nothing time stamp.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinAbandonedRate(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinAbandonedRate(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Leaves only the conversation type at Undefined, as in its timed counterpart.
    ''' </summary>
    Public Function MinAbandonedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill. The state defaults to Initialized and language to Nothing.
    ''' </summary>
    Public Function MinAbandonedRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinAbandonedRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinAbandonedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Last untimed minimum overload. Only skill and language are given, and the arguments
    ''' otherwise match the skill-and-language timed form apart from the time stamp.
    ''' </summary>
    Public Function MinAbandonedRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker for all MinAbandonedRate overloads. It packs the seven arguments into a
    ''' CacheKeyWithBounds and returns the cached value when one exists. Otherwise it takes the
    ''' lowest Abandoned(lower, upper) among the entries getResultData returns for that key, and
    ''' divides it by the entry count times StatisticsConfiguration.EntryWidth.
    ''' </summary>
    Private Function getMinAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double

        ' Anything thrown while building the key, reading result data, computing or writing the
        ' cache is caught below. Callers therefore never see an exception from this path, only 0.
        Try
            ' The bounds sit in the key beside the filters, so the same filters asked with
            ' different bounds are cached and computed separately. getResultData receives this
            ' same key, so the data it selects is indexed exactly as the cache is.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' Stays 0.0 unless it is filled from the cache lookup or the computation below.
            Dim output As Double

            ' Try to get the result from the cache
            If Not MinAbandonedRateResults.TryGetValue(cacheKey, output) Then

                ' If the result isn't in the cache, calculate it and add it to the cache
                Dim resultData = getResultData(cacheKey)

                ' An empty match set skips the Min call entirely, so Min never runs over an empty
                ' sequence, and the division by a zero count is never reached.
                If resultData.Count > 0 Then
                    ' Each element's Value carries an OutcomeHistogram. Abandoned is evaluated per
                    ' entry with the caller's bounds and the smallest result is kept: entries
                    ' giving 4, 2 and 7 keep 2.
                    Dim minimum = resultData.Min(Function(a) a.Value.OutcomeHistogram.Abandoned(lower, upper))
                    ' The minimum is divided by the entry count times EntryWidth. With 3 entries,
                    ' a minimum of 6 and an EntryWidth of 10, the result is 6 / (3 * 10) = 0.2.
                    ' The / operator in Visual Basic always divides as floating point, so integer
                    ' operands still give 0.2 rather than 0.
                    output = minimum / (resultData.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' Nothing assigned to a Double is 0.0, so an empty match reports a rate of 0.
                    ' That 0 is written to the cache like any computed value, so a later call with
                    ' an equal key returns it without calling getResultData.
                    output = Nothing
                End If

                ' Add or update the cache
                MinAbandonedRateResults.AddOrUpdate(cacheKey, output, Function(key, oldValue) output)
            End If

            ' Both a cache hit and a fresh computation return here. The update function given to
            ' AddOrUpdate ignores the old value and returns the new one, so a key already present
            ' is overwritten rather than kept.
            Return output
        Catch ex As Exception
            ' Logs the exception through GeneralTrace and falls through. When the failure happens
            ' before the cache write, nothing is stored, so the next call with an equal key tries
            ' the computation again.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Reached only after an exception. Nothing becomes 0.0, the same value an empty match
        ' returns.
        Return Nothing
    End Function

#End Region

#Region "Functions AverageAbandonedRate"

    ''' <summary>
    ''' Full-filter form with no upper bound. It passes 0 as lower and Integer.MaxValue as upper,
    ''' the widest non-negative range an Integer allows.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No filters at all: time stamp, skill and language are Nothing, the state is Initialized and
    ''' the type is Undefined. These are the same defaults the minimum overloads use.
    ''' </summary>
    Public Function AverageAbandonedRate() As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp alone. Each timed overload in this group passes 0 and Integer.MaxValue as bounds
    ''' and differs only in which filters it supplies.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A state given with a time stamp. The type stays Undefined, and skill and language stay
    ''' Nothing.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Passing a Struct_Skill picks this overload over the Struct_Language one by argument type.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type together. Skill and language both go in as Nothing.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' All filters except the type are supplied, and the type is forced to Undefined.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only language is left as Nothing while the other filters come from the caller.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' All filters but the state. The state stays Initialized, so other states need an overload
    ''' that takes one.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Begins the averages without a time stamp. Nothing takes its place, and the other defaults
    ''' match the timed forms.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State only, with no time stamp and the full bound range.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationState As ConversationState) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(conversationType As ConversationType) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill only. Language is Nothing, the state is Initialized and the type is Undefined.
    ''' </summary>
    Public Function AverageAbandonedRate(skill As Struct_Skill) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(language As Struct_Language) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed state-and-type form. It forwards the same values as its timed counterpart except for
    ''' the Nothing time stamp.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, language As Struct_Language) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Leaves only the type at its Undefined default.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill, with the state at Initialized and language at Nothing.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(conversationType As ConversationType, language As Struct_Language) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandonedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Last overload with implicit bounds. The upper bound is Integer.MaxValue as in every overload
    ''' above.
    ''' </summary>
    Public Function AverageAbandonedRate(skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Begins the overloads that take an upper bound. The lower bound is still fixed at 0 in every
    ''' average overload, so unlike MinAbandonedRate, none of them lets the caller raise the lower
    ''' bound.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' A lone Integer argument binds here rather than to the ConversationState overload, because
    ''' Integer matches this parameter exactly. Pass a ConversationState-typed value to get the
    ''' state filter instead.
    ''' </summary>
    Public Function AverageAbandonedRate(upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' With upper set to Integer.MaxValue this forwards the same arguments as the time-stamp-only
    ''' overload without a bound.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The upper bound always comes last, after the filters, in this group.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type with a bound. Skill and language stay Nothing.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' All filters except the type, which stays Undefined, with a caller-chosen upper bound.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with a bound. The state stays Initialized and language stays Nothing.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Last timed overload with a bound: skill and language, with the state and type at their
    ''' defaults.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Begins the untimed overloads with a bound. Nothing replaces the time stamp as in the untimed
    ''' group above.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' With upper set to Integer.MaxValue this forwards exactly what the state-only overload
    ''' without a bound forwards.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationState As ConversationState, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageAbandonedRate(conversationType As ConversationType, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill with a bound. Both parameters have distinct types, so this does not clash with the
    ''' language form.
    ''' </summary>
    Public Function AverageAbandonedRate(skill As Struct_Skill, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandonedRate(language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and skill with a bound. The type is Undefined and language is Nothing.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Three filters and a bound. Language is the only filter passed as Nothing.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with a bound. The state keeps its Initialized default.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and language with a bound. Skill stays Nothing and the state stays Initialized, the
    ''' same defaults used throughout.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

#End Region

End Class
