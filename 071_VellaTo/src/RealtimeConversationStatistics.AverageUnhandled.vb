' Answers questions about unhandled counts in conversation result data, filtered by any mix of
' time stamp, conversation state, conversation type, skill and language, and bounded by a lower
' and upper value passed to each entry's outcome histogram. Every public AverageUnhandled overload
' fills each filter it does not take with a fixed default: Nothing for time stamp, skill and
' language, ConversationState.Initialized, ConversationType.Undefined, and lower 0. It then
' forwards to getAverageUnhandled, which looks up the full argument set in the
' averageUnhandledResults cache, averages over getResultData on a miss and stores the result.
' Every MaxUnhandled overload forwards in the same way to getMaxUnhandled, with lower 0 and with
' upper Integer.MaxValue when the caller gives no upper. Defaults are filled in before any key is
' built, so omitting a filter and passing its default explicitly lead to identical arguments.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Partial Public Class RealtimeConversationStatistics

#Region "AverageUnhandled"
#Region "With Bounds"
#Region "AverageUnhandled necessary"
    ''' <summary>
    ''' Overloads in this region take only an upper bound and fix lower at 0. A call with type T,
    ''' skill S and upper 10 asks each histogram for Unhandled(0, 10), with no time stamp or
    ''' language filter.
    ''' </summary>
    Public Function AverageUnhandled(conversationType As ConversationType,
                                     skill As Struct_Skill,
                                 upper As Integer) As Double
        ' ConversationState.Initialized is the value every overload without a state parameter
        ' sends. A caller who passes Initialized through a longer overload therefore gets the same
        ' cached figure as this one.
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same as the skill form but filters on language. Skill is sent as Nothing, so this call and
    ''' the skill call for the same type and bound build different keys.
    ''' </summary>
    Public Function AverageUnhandled(conversationType As ConversationType,
                                     language As Struct_Language,
                                     upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Combines type, skill and language under an upper-only bound. Of the four upper-only
    ''' overloads it fixes the fewest filters, leaving only time stamp and state at their defaults.
    ''' </summary>
    Public Function AverageUnhandled(conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Without a type parameter, ConversationType.Undefined is sent. A call with skill S, language
    ''' L and upper 5 forwards as (Nothing, Initialized, Undefined, S, L, 0, 5).
    ''' </summary>
    Public Function AverageUnhandled(skill As Struct_Skill,
                                     language As Struct_Language,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

#End Region

    ''' <summary>
    ''' Takes every filter and both bounds and passes them on unchanged. Each shorter overload in
    ''' this file reduces to a call of this shape with some arguments replaced by defaults.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     conversationState As ConversationState,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Double
        ' Nothing is adjusted or checked here. If lower is greater than upper, the pair still goes
        ' to the histogram and into the cache key exactly as given.
        Return getAverageUnhandled(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both parameters are Integer, so VB resolves a two-integer call such as AverageUnhandled(5,
    ''' 10) to this overload, giving Unhandled(5, 10) over all data with every filter at its
    ''' default.
    ''' </summary>
    Public Function AverageUnhandled(lower As Integer,
                                 upper As Integer) As Double
        ' Because every filter is at its default, this key covers the widest selection
        ' getResultData is asked for by this method family for a given pair of bounds.
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only the time stamp filter is set. A time stamp of Nothing here yields the same arguments,
    ''' and so the same cache entry, as the (lower, upper) overload.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Adds state to the time stamp filter while type stays Undefined and skill and language stay
    ''' Nothing.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     conversationState As ConversationState,
                                 lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp plus type. State falls back to Initialized, so results for a non-default state
    ''' require an overload that takes conversationState.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp plus skill, with type Undefined and language Nothing. A skill of Nothing makes
    ''' this equal to the time-stamp-only overload.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                 skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp plus language. The skill slot receives Nothing, which is the value every
    ''' skill-free overload sends.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and type, with skill and language both sent as Nothing.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     conversationState As ConversationState,
                                     conversationType As ConversationType,
                                 lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and skill. Type is filled with ConversationType.Undefined because no type
    ''' parameter is present.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and language. Only type and skill take default values.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     conversationState As ConversationState,
                                language As Struct_Language,
                                 lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill and language, with type set to Undefined. This is the widest
    ''' overload in the file that omits the conversation type.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     conversationState As ConversationState,
                                 skill As Struct_Skill,
                                     language As Struct_Language,
                                 lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except language. Language goes out as Nothing, so entries are not narrowed by
    ''' language.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except skill, which is sent as Nothing.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     conversationState As ConversationState,
                                 conversationType As ConversationType,
                                     language As Struct_Language,
                                 lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type and skill, with state at Initialized and language Nothing.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                 lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type and language, with state at Initialized and skill Nothing.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                 language As Struct_Language,
                                 lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except state. A call passing ConversationState.Initialized to the full overload
    ''' produces the same arguments as this one.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                 skill As Struct_Skill,
                                     language As Struct_Language,
                                 lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language. State and type both fall back to their defaults.
    ''' </summary>
    Public Function AverageUnhandled(timeStamp As TimeStamp,
                                 skill As Struct_Skill,
                                     language As Struct_Language,
                                 lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except time stamp, which is sent as Nothing. The selection is then not tied to
    ''' any one time stamp as far as these arguments go.
    ''' </summary>
    Public Function AverageUnhandled(conversationState As ConversationState,
                                     conversationType As ConversationType,
                                 skill As Struct_Skill,
                                     language As Struct_Language,
                                 lower As Integer,
                                     upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State alone with both bounds. Time stamp, skill and language are Nothing and type is
    ''' Undefined.
    ''' </summary>
    Public Function AverageUnhandled(conversationState As ConversationState,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type alone with both bounds. A call with type T, lower 1 and upper 3 forwards as (Nothing,
    ''' Initialized, T, Nothing, Nothing, 1, 3).
    ''' </summary>
    Public Function AverageUnhandled(conversationType As ConversationType,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill alone with both bounds. The parameter types differ from the (lower, upper) overload,
    ''' so a skill argument cannot resolve there.
    ''' </summary>
    Public Function AverageUnhandled(skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language alone with both bounds, with every other filter at its default.
    ''' </summary>
    Public Function AverageUnhandled(language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type with both bounds. Skill and language are Nothing.
    ''' </summary>
    Public Function AverageUnhandled(conversationState As ConversationState,
                                     conversationType As ConversationType,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State and skill with both bounds. Type is Undefined and language is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(conversationState As ConversationState,
                                     skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State and language with both bounds. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(conversationState As ConversationState,
                                     language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, skill and language with both bounds. Only time stamp and type are defaulted.
    ''' </summary>
    Public Function AverageUnhandled(conversationState As ConversationState,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and skill with both bounds. Language is sent as Nothing.
    ''' </summary>
    Public Function AverageUnhandled(conversationState As ConversationState,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and language with both bounds. Skill is sent as Nothing.
    ''' </summary>
    Public Function AverageUnhandled(conversationState As ConversationState,
                                     conversationType As ConversationType,
                                     language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type and skill with both bounds. State falls back to Initialized.
    ''' </summary>
    Public Function AverageUnhandled(conversationType As ConversationType,
                                     skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type and language with both bounds. State is Initialized and skill is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(conversationType As ConversationType,
                                     language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language with both bounds. Matches the upper-only overload of the same
    ''' filters when lower is 0.
    ''' </summary>
    Public Function AverageUnhandled(conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language with both bounds. A call with lower 0 returns the same cached value as
    ''' the upper-only overload for skill and language.
    ''' </summary>
    Public Function AverageUnhandled(skill As Struct_Skill,
                                     language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Computes, or returns from cache, the mean of each selected entry's Unhandled(lower, upper).
    ''' The result is 0 when nothing is selected or when any exception is raised. With three entries
    ''' whose Unhandled values are 2, 4 and 9, the result is 5.0.
    ''' </summary>
    Private Function getAverageUnhandled(timeStamp As TimeStamp,
                                         conversationState As ConversationState,
                                         conversationType As ConversationType,
                                         skill As Struct_Skill,
                                         language As Struct_Language,
                                         lower As Integer,
                                         upper As Integer) As Double
        ' The whole lookup, computation and store run inside the Try, so a failure at any step
        ' reaches the caller as 0 instead of as an exception.
        Try
            Dim result As Double
            ' The key holds all seven arguments, including both bounds. The same filters with
            ' different bounds, such as (0, 10) and (0, 20), are cached separately.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' On a hit the stored number is returned as is, without reading data again. Nothing in
            ' this method removes an entry, so a stored value stays what it was when first
            ' computed.
            If Not averageUnhandledResults.TryGetValue(key, result) Then
                ' getResultData receives the same key that caches the result, so the entries are
                ' chosen by the same seven values that identify the cached number.
                Dim entries = Me.getResultData(key)
                ' The count check is needed because Average throws on an empty sequence. Without
                ' it, an empty selection would raise an error, be traced and return 0 without
                ' caching it.
                If entries.Count > 0 Then
                    ' Average returns the sum of the per-entry values divided by the entry count.
                    ' Entries whose Unhandled is 0 still count in the divisor, so with values 0, 0
                    ' and 6 the result is 2.0.
                    result = entries.Average(Function(entry)
                                                   ' lower and upper are captured from the parameters
                                                   ' and are the same values stored in the key, so the
                                                   ' cached number always matches the bounds it is
                                                   ' filed under.
                                                   Return entry.Value.OutcomeHistogram.Unhandled(lower, upper)
                                               End Function)
                Else
                    ' An empty selection gives 0 and is cached like any other result. Callers
                    ' cannot tell it apart from a selection whose entries all report 0 unhandled.
                    result = 0
                End If

                ' If another call has stored a value for the same key since the lookup above, the
                ' update function replaces it with this call's result. Two simultaneous misses can
                ' each compute and store, and the last store remains.
                averageUnhandledResults.AddOrUpdate(key, result,
                                                    Function(k, v) result)
            End If
            ' Reached on both the hit and the miss path, so the returned value is the one now held
            ' for this key unless another call replaced it meanwhile.
            Return result
        Catch ex As Exception
            ' The exception is logged through GeneralTrace and not rethrown. A failure before the
            ' store leaves the cache without an entry for this key, so the next call tries again.
            GeneralTrace.Trace.[Error](ex)
        End Try
        ' Reached only after a caught exception, so 0 here marks a failure rather than an empty
        ' selection.
        Return 0
    End Function
#End Region
#End Region

#Region "MaxUnhandled"
#Region "With Bounds"
#Region "MaxUnhandled necessary"
    ''' <summary>
    ''' Overloads in this region take no bounds and send lower 0 with upper Integer.MaxValue, the
    ''' largest range an Integer allows. This one passes every filter unchanged.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Integer
        ' Integer.MaxValue is used where no upper is given, so a call here gives the same
        ' arguments as the bounded overload below when upper is Integer.MaxValue.
        Return getMaxUnhandled(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' No filters at all. Every slot is at its default, making this the unbounded query over the
    ''' widest selection.
    ''' </summary>
    Public Function MaxUnhandled() As Integer
        Return getMaxUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp only. A time stamp of Nothing reduces this to the parameterless overload.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and state, with type Undefined and skill and language Nothing.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                             conversationState As ConversationState) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and type, with state left at Initialized.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                             conversationType As ConversationType) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and skill. Language is Nothing and type is Undefined.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                             skill As Struct_Skill) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and language. Skill is Nothing and type is Undefined.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                             language As Struct_Language) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and type, with skill and language both Nothing.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and skill. Type is filled with Undefined.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 skill As Struct_Skill) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and language. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 language As Struct_Language) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill and language, leaving only the type at its default.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every filter except language, which is sent as Nothing.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every filter except skill, which is sent as Nothing.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 language As Struct_Language) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, type and skill, with state at Initialized.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, type and language, with state at Initialized and skill Nothing.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 language As Struct_Language) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every filter except state. An explicit Initialized passed to the full overload reaches the
    ''' same arguments.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language, with state and type defaulted.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                             skill As Struct_Skill,
                             language As Struct_Language) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every filter except time stamp, which is sent as Nothing.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Integer
        Return getMaxUnhandled(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State only. Because the parameter is ConversationState rather than Integer, this overload is
    ''' distinct from MaxUnhandled(upper).
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState) As Integer
        Return getMaxUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type only, with state at Initialized and no other filter.
    ''' </summary>
    Public Function MaxUnhandled(conversationType As ConversationType) As Integer
        Return getMaxUnhandled(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill only, with type Undefined and language Nothing.
    ''' </summary>
    Public Function MaxUnhandled(skill As Struct_Skill) As Integer
        Return getMaxUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Language only, with skill Nothing and type Undefined.
    ''' </summary>
    Public Function MaxUnhandled(language As Struct_Language) As Integer
        Return getMaxUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type, with skill and language both Nothing.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                                 conversationType As ConversationType) As Integer
        Return getMaxUnhandled(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and skill, with type Undefined.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                                 skill As Struct_Skill) As Integer
        Return getMaxUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and language, with type Undefined and skill Nothing.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                                 language As Struct_Language) As Integer
        Return getMaxUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, skill and language, leaving time stamp and type at their defaults.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Integer
        Return getMaxUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and skill, with language Nothing.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill) As Integer
        Return getMaxUnhandled(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and language, with skill Nothing.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 language As Struct_Language) As Integer
        Return getMaxUnhandled(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and skill, with state at Initialized.
    ''' </summary>
    Public Function MaxUnhandled(conversationType As ConversationType,
                                 skill As Struct_Skill) As Integer
        Return getMaxUnhandled(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and language, with state at Initialized and skill Nothing.
    ''' </summary>
    Public Function MaxUnhandled(conversationType As ConversationType,
                                 language As Struct_Language) As Integer
        Return getMaxUnhandled(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type, skill and language. Only time stamp and state take defaults.
    ''' </summary>
    Public Function MaxUnhandled(conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Integer
        Return getMaxUnhandled(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language, with state and type both defaulted.
    ''' </summary>
    Public Function MaxUnhandled(skill As Struct_Skill,
                                 language As Struct_Language) As Integer
        Return getMaxUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
#End Region

    ''' <summary>
    ''' From here each MaxUnhandled overload takes an upper bound but no lower bound, so lower is 0
    ''' in every call. A call with upper 8 forwards the range (0, 8).
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 upper As Integer) As Integer
        ' Passes every filter unchanged. Upper is not checked, so a negative value goes on as
        ' given, producing a range whose upper end is below 0.
        Return getMaxUnhandled(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' A single Integer resolves here rather than to a lower-bound form, because no MaxUnhandled
    ''' overload in this file takes a lower bound.
    ''' </summary>
    Public Function MaxUnhandled(upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp and upper. All other filters are at their defaults.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and upper. Type is Undefined and skill and language are Nothing.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                             conversationState As ConversationState,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type and upper, with state at Initialized.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                             conversationType As ConversationType,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and upper, with language Nothing.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                             skill As Struct_Skill,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, language and upper, with skill Nothing.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                             language As Struct_Language,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and upper, with skill and language Nothing.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill and upper. Type is Undefined.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                             skill As Struct_Skill,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, language and upper. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                            language As Struct_Language,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill, language and upper. Only the type is defaulted.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                             skill As Struct_Skill,
                                 language As Struct_Language,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Every filter except language, with an upper bound.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                             skill As Struct_Skill,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Every filter except skill, with an upper bound.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 language As Struct_Language,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, skill and upper, with state at Initialized.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                             skill As Struct_Skill,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, language and upper, with state at Initialized.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                             language As Struct_Language,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Every filter except state, with an upper bound.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                             skill As Struct_Skill,
                                 language As Struct_Language,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill, language and upper. State and type are defaulted.
    ''' </summary>
    Public Function MaxUnhandled(timeStamp As TimeStamp,
                             skill As Struct_Skill,
                             language As Struct_Language,
                             upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Every filter except time stamp, with an upper bound.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                             upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State and upper. With upper Integer.MaxValue this gives the same arguments as the state-only
    ''' overload.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                             upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type and upper, with state at Initialized.
    ''' </summary>
    Public Function MaxUnhandled(conversationType As ConversationType,
                             upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and upper, with type Undefined and language Nothing.
    ''' </summary>
    Public Function MaxUnhandled(skill As Struct_Skill,
                             upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language and upper, with skill Nothing and type Undefined.
    ''' </summary>
    Public Function MaxUnhandled(language As Struct_Language,
                             upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, type and upper, with skill and language Nothing.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                                 conversationType As ConversationType,
                             upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill and upper. Type is Undefined.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                             skill As Struct_Skill,
                             upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State, language and upper. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                            language As Struct_Language,
                             upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill, language and upper, with time stamp and type defaulted.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                             skill As Struct_Skill,
                             language As Struct_Language,
                             upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, type, skill and upper, with language Nothing. Unlike the unbounded region, no
    ''' overload here takes state, type and language together with an upper bound.
    ''' </summary>
    Public Function MaxUnhandled(conversationState As ConversationState,
                                 conversationType As ConversationType,
                             skill As Struct_Skill,
                             upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
#End Region
#End Region
End Class
