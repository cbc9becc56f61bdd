' Computes, for a set of filters and a lower and upper bound, the mean of each matching statistics
' entry's OutcomeHistogram.Picked(lower, upper) value, and exposes a bounded maximum through
' MaxPicked. Each public AveragePicked overload only fills in the filters it omits and forwards
' all seven values to getAveragePicked. The filled-in values are Nothing for the timestamp, skill
' and language, ConversationState.Initialized for the state and ConversationType.Undefined for the
' type. getAveragePicked keys the shared averagePickedResults dictionary on a CacheKeyWithBounds
' built from those seven values and asks getResultData for entries only on a miss, storing the
' result so later calls with an equal key skip the work. The MaxPicked overloads fill and forward
' the same way into getMaxPicked, using bounds 0 and Int32.MaxValue when the caller gives none and
' lower 0 when only upper is given.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeConversationStatistics

    ''' <summary>
    ''' Passes every argument through unchanged, and the other AveragePicked overloads reach this
    ''' same call with defaults. Passing Nothing, ConversationState.Initialized,
    ''' ConversationType.Undefined, Nothing and Nothing here gives getAveragePicked exactly the
    ''' arguments that AveragePicked(lower, upper) gives it. A caller therefore cannot distinguish
    ''' "no state filter" from an explicit Initialized, or "no type filter" from an explicit
    ''' Undefined.
    ''' </summary>
    Public Overloads Function AveragePicked(
        ByVal timeStamp As TimeStamp,
        ByVal conversationState As ConversationState,
        ByVal conversationType As ConversationType,
        ByVal skill As Struct_Skill,
        ByVal language As Struct_Language,
        ByVal lower As Int32, ByVal upper As Int32
    ) As Double
        Return Me.getAveragePicked(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every AveragePicked overload, unlike MaxPicked, requires both bounds. There is no default
    ''' range here, so AveragePicked(1, 3) becomes getAveragePicked(Nothing, Initialized, Undefined,
    ''' Nothing, Nothing, 1, 3).
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Calling this with timeStamp Nothing produces the same seven arguments as the two-argument
    ''' overload above, so both return the same value.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload and the next share the parameter-name pattern and differ only in whether the
    ''' second parameter is a ConversationState or a ConversationType. VB picks between them by the
    ''' enum type of the argument, because parameter names play no part in overload resolution.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload and the language overload below have parameter lists that differ only in
    ''' Struct_Skill versus Struct_Language. A new overload with the same type sequence as an
    ''' existing one would not compile, whatever its parameter names.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only skill and language fall back to Nothing here. With lower 0 and upper 4, this yields
    ''' getAveragePicked(timeStamp, state, type, Nothing, Nothing, 0, 4).
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The language alone is defaulted to Nothing. This overload and the next are told apart only
    ''' by Struct_Skill versus Struct_Language in the fourth position.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The state is left at Initialized while the type and skill come from the caller. The next
    ''' overload swaps the skill for a language.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This overload supplies everything but the state, which is fixed at
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both enum filters take their default values, so only the timestamp, skill and language come
    ''' from the caller.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the first overload without a timestamp. From here down, timeStamp always goes in as
    ''' Nothing, the same value the two-argument overload uses.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' A single-enum filter. AveragePicked(state, 0, 10) becomes getAveragePicked(Nothing, state,
    ''' Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal conversationState As ConversationState, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The counterpart of the state-only overload for the type. The enum type of the first argument
    ''' decides which of the two is called.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal conversationType As ConversationType, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the skill is supplied. This overload and the next differ by Struct_Skill versus
    ''' Struct_Language in the first position.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal skill As Struct_Skill, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePicked(ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both enum filters come from the caller, and the timestamp, skill and language default to
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload and the next keep the state and add either a skill or a language, with the
    ''' type fixed at Undefined.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePicked(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Supplies the state, skill and language without a timestamp. The type defaults to Undefined.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The language defaults to Nothing here, and in the next overload the skill does instead.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The state stays at Initialized. This overload and the next differ in whether the second
    ''' filter is a skill or a language.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AveragePicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AveragePicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the skill and language filters come from the caller, and both enums keep their default
    ''' values.
    ''' </summary>
    Public Overloads Function AveragePicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Double
        Return Me.getAveragePicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the shared worker behind every AveragePicked overload. It returns the cached average
    ''' for the seven-value key if there is one, and otherwise computes the average and caches it.
    ''' Any exception is logged and turned into 0, so a caller cannot tell a failure from an empty
    ''' result or a true average of 0.
    ''' </summary>
    Private Function getAveragePicked(
        ByVal timeStamp As TimeStamp,
        ByVal conversationState As ConversationState,
        ByVal conversationType As ConversationType,
        ByVal skill As Struct_Skill,
        ByVal language As Struct_Language,
        ByVal lower As Int32, ByVal upper As Int32
    ) As Double
        Try
            Dim entry As Double
            ' Because lower and upper are part of the key, the same filters with bounds 0..5 and
            ' 0..10 are cached and computed separately. getResultData receives this key object, so
            ' the filters and bounds reach it together.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit the stored value comes back without another call to getResultData. Within
            ' this method, a figure therefore reflects the data as it stood when its key first
            ' missed.
            If (Not Me.averagePickedResults.TryGetValue(cacheKey, entry)) Then
                ' The result is typed as IEnumerable, so Count and Average below each enumerate
                ' it. If getResultData returns a deferred query, that query runs once for each of
                ' them.
                Dim resultdata As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = Me.getResultData(cacheKey)
                ' Enumerable.Average throws InvalidOperationException on an empty sequence of
                ' non-nullable values. Handling the empty case here keeps it out of the Catch and
                ' its error trace.
                If (resultdata.Count > 0) Then
                    ' Each matching entry carries equal weight. With three entries whose
                    ' Picked(lower, upper) values are 2, 3 and 7, the result is (2 + 3 + 7) / 3 =
                    ' 4.0, a Double even though the individual values are whole numbers.
                    entry = resultdata.Average(Function(ByVal statisticsEntry)
                                                   Return statisticsEntry.Value.OutcomeHistogram.Picked(lower, upper)
                                               End Function)
                Else
                    ' Finding no matching entries yields 0.0, and that 0.0 is stored like any
                    ' computed value. A later call with an equal key then returns 0.0 from the
                    ' cache without consulting getResultData.
                    entry = 0.0
                End If
                ' Following ConcurrentDictionary.AddOrUpdate semantics, the update function
                ' returns the freshly computed entry. If two threads miss on the same key at once,
                ' both compute, the last write stays in the dictionary, and each thread still
                ' returns the value it computed itself.
                Me.averagePickedResults.AddOrUpdate(cacheKey, entry, Function(ByVal K, ByVal V) entry)
            End If
            Return entry
        Catch ex As Exception
            ' A failure anywhere above lands here, whether in building the key, in getResultData
            ' or in Picked. Nothing is written to the cache in that case, so the next call with
            ' the same key tries again.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' This line is reached only after an exception, because both normal paths return entry
        ' inside the Try.
        Return 0
    End Function

    Public Function MaxPicked(
        ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language
    ) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Every value is a default here: the call becomes getMaxPicked(Nothing, Initialized,
    ''' Undefined, Nothing, Nothing, 0, 2147483647).
    ''' </summary>
    Public Function MaxPicked() As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The timestamp is the only filter supplied. The bounds are the same 0 and Int32.MaxValue that
    ''' every bound-free MaxPicked overload passes.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' This overload and the next are told apart by the enum type of the second argument, as in the
    ''' AveragePicked family.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Only the timestamp and skill come from the caller. The next overload takes a language in
    ''' place of the skill.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The skill and language are left as Nothing while both enum filters are supplied.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Supplies everything but the state, which is fixed at Initialized, with the widest default
    ''' bounds.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal conversationState As ConversationState) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal conversationType As ConversationType) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A skill-only filter. This overload and the next differ by Struct_Skill versus
    ''' Struct_Language.
    ''' </summary>
    Public Function MaxPicked(ByVal skill As Struct_Skill) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Both enums come from the caller, and the timestamp, skill and language stay Nothing.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The state, skill and language are supplied without a timestamp, and the type is Undefined.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The state stays at Initialized. This overload and the next differ in their second parameter
    ''' type.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language are the only filters, with the default bounds 0 and Int32.MaxValue.
    ''' </summary>
    Public Function MaxPicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The upper-only family begins here, with lower fixed at 0. MaxPicked(timeStamp, state, type,
    ''' skill, language, 10) calls getMaxPicked with bounds 0 and 10.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' With only an upper bound, MaxPicked(5) becomes getMaxPicked(Nothing, Initialized, Undefined,
    ''' Nothing, Nothing, 0, 5). Passing Int32.MaxValue makes it identical to MaxPicked().
    ''' </summary>
    Public Function MaxPicked(ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A timestamp plus an upper bound. The lower bound is 0, as in every overload of this family.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' MaxPicked(timeStamp, state, 20) and MaxPicked(timeStamp, type, 20) are told apart only by
    ''' the enum type of the second argument.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This overload and the next differ by Struct_Skill versus Struct_Language before the Int32
    ''' upper bound.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Both enums and an upper bound are supplied, and skill and language stay Nothing.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The type stays at Undefined while the state, skill, language and upper bound come from the
    ''' caller.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The state is fixed at Initialized, and the lower bound at 0.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Everything but the state is supplied, together with an upper bound and an implicit lower
    ''' bound of 0.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' MaxPicked(state, upper) and MaxPicked(type, upper) at the next overload are distinguished by
    ''' the enum type of their first argument.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A skill with an upper bound. The next overload accepts a language in that position.
    ''' </summary>
    Public Function MaxPicked(ByVal skill As Struct_Skill, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPicked(ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Both enums with an upper bound, while the timestamp, skill and language default to Nothing.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The type stays at Undefined. The state, skill and language come from the caller with bounds
    ''' 0 and upper.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The state stays at Initialized, and the skill and language alternate with the next overload.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with an upper bound. This is the last overload whose lower bound is fixed
    ''' at 0.
    ''' </summary>
    Public Function MaxPicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only this overload and the next let a MaxPicked caller choose a lower bound other than 0.
    ''' Every argument passes through unchanged.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Int32, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' With all filters defaulted, MaxPicked(2, 8) calls getMaxPicked(Nothing, Initialized,
    ''' Undefined, Nothing, Nothing, 2, 8). MaxPicked(8), by contrast, means bounds 0 and 8.
    ''' </summary>
    Public Function MaxPicked(ByVal lower As Int32, ByVal upper As Int32) As Int32
        Return Me.getMaxPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

End Class
