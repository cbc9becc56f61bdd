' Computes average and maximum "rejected" figures for the realtime conversation statistics class,
' filtered by timestamp, conversation state, conversation type, skill, language and a lower/upper
' integer bound pair. Each AverageRejected overload fills the arguments it does not take with
' Nothing, ConversationState.Initialized, ConversationType.Undefined or a lower bound of 0, then
' hands all seven values to getAverageRejected. getAverageRejected builds a CacheKeyWithBounds
' from those values and looks it up in the shared averageRejectedResults cache. On a miss it
' averages each entry's OutcomeHistogram.Rejected(lower, upper) over the entries getResultData
' returns for that key, then stores the result. The MaxRejected overloads fill their missing
' arguments the same way, always with 0 as the lower bound and Integer.MaxValue as the upper bound
' when none is given, and pass them to getMaxRejected.
Imports System.Collections.Concurrent
Imports VellaTo.CommonTools
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.RealtimeData
Imports VellaTo.RealtimeEntities
Imports ProtoBuf
Imports VellaTo.GeneralSettings

Partial Public Class RealtimeConversationStatistics

    ''' <summary>
    ''' Takes only an upper bound, so the lower bound is always 0. The state is kept as given while
    ''' timestamp and skill are passed as Nothing. A call with state S, type T, language L and upper
    ''' 10 builds its key from the same seven values as the full overload called with Nothing, S, T,
    ''' Nothing, L, 0, 10.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationState As ConversationState,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As Struct_Language,
                                    ByVal upper As Integer) As Double

        ' Nothing is passed for both the timestamp and the skill. Whatever getResultData does with
        ' those empty values applies here exactly as it does for any other overload that passes
        ' Nothing.
        Return getAverageRejected(Nothing, conversationState, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' The state is replaced by ConversationState.Initialized. A caller who explicitly passes
    ''' Initialized through a longer overload therefore reaches getAverageRejected with identical
    ''' arguments and shares the same cache entry.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Has the same shape as the skill form above but takes a Struct_Language in the second
    ''' position. The differing parameter type is what lets the compiler choose between the two.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationType As ConversationType,
                                      ByVal language As Struct_Language,
                                      ByVal upper As Integer) As Double

        ' Skill is passed as Nothing here, while the overload above passes Nothing for language.
        ' The two calls build keys that differ in which of those two slots holds a value.
        Return getAverageRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Supplies skill and language together with a fixed lower bound of 0. Only the timestamp and
    ''' state are filled in, with Nothing and ConversationState.Initialized.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Both the conversation type and the state are filled in, as ConversationType.Undefined and
    ''' ConversationState.Initialized. Only skill, language and the upper bound come from the
    ''' caller.
    ''' </summary>
    Public Function AverageRejected(ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' The fully specified form. Every other AverageRejected overload ends in a getAverageRejected
    ''' call whose argument values could be passed here directly. For example, AverageRejected(5, 9)
    ''' reaches the worker with the same values as this overload called with Nothing,
    ''' ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 5, 9.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, conversationState, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Only the bounds come from the caller, and every filter argument takes its fill-in value. A
    ''' call such as AverageRejected(2, 8) therefore keys the cache purely by the bounds 2 and 8.
    ''' </summary>
    Public Function AverageRejected(ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Adds a timestamp to the bounds-only form above. Because the other four filter values match
    ''' that form, the two overloads' keys differ only in the timestamp slot.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' The state is passed through while type, skill and language take their fill-in values. The
    ''' caller chooses both bounds.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' The conversation type is passed through and the state becomes ConversationState.Initialized.
    ''' Skill and language are Nothing.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Timestamp and skill come from the caller, and the other filters take their fill-in values.
    ''' It differs from the next overload only in which Struct_ type sits in the second position.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                        ByVal skill As Struct_Skill,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Timestamp and language come from the caller. Skill is passed as Nothing, so this form and
    ''' the skill form above never build the same key unless both structures hold their default
    ''' values.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                            ByVal language As Struct_Language,
                                            ByVal lower As Integer,
                                            ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Timestamp, state and type are passed through. Only skill and language are Nothing.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState,
                                    ByVal conversationType As ConversationType,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Type is fixed at ConversationType.Undefined even though state is supplied. Calling the
    ''' state-and-type overload above with ConversationType.Undefined reaches the worker with the
    ''' same values.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState,
                                    ByVal skill As Struct_Skill,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' The language variant of the overload above. Skill is Nothing and type is
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Supplies both skill and language with a timestamp and state. Only the conversation type is
    ''' filled in, as ConversationType.Undefined.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Every filter except language comes from the caller, and language is passed as Nothing.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Every filter except skill comes from the caller, and skill is passed as Nothing.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' State is replaced by ConversationState.Initialized, so this call and the timestamp, state,
    ''' type and skill form above agree whenever that form is given Initialized.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                       ByVal conversationType As ConversationType,
                                       ByVal skill As Struct_Skill,
                                       ByVal lower As Integer,
                                       ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' The language counterpart of the overload above, with the state again fixed at
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                       ByVal conversationType As ConversationType,
                                       ByVal language As Struct_Language,
                                       ByVal lower As Integer,
                                       ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Timestamp, type, skill and language all come from the caller, and only the state is filled
    ''' in.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' The state and the type take their fill-in values, and the caller supplies timestamp, skill,
    ''' language and both bounds.
    ''' </summary>
    Public Function AverageRejected(ByVal timeStamp As TimeStamp,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Apart from the full form, this is the only AverageRejected overload that takes all four of
    ''' state, type, skill and language. It differs from the full form solely by passing Nothing for
    ''' the timestamp.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationState As ConversationState,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, conversationState, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Without a timestamp, only the state and the bounds vary. Type, skill and language take their
    ''' fill-in values.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationState As ConversationState,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' The (ConversationType, Integer, Integer) signature sits beside (ConversationType,
    ''' Struct_Language, Integer) at the top of the file. A call is matched to one or the other by
    ''' the type of its second argument.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationType As ConversationType,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Skill plus bounds, with no timestamp. The remaining filters are filled in.
    ''' </summary>
    Public Function AverageRejected(ByVal skill As Struct_Skill,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Language plus bounds, with no timestamp. Skill is Nothing.
    ''' </summary>
    Public Function AverageRejected(ByVal language As Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' State and type are passed through, and the timestamp, skill and language slots are empty.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationState As ConversationState,
                                    ByVal conversationType As ConversationType,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Skill is paired with an explicit state. The type is ConversationType.Undefined.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationState As ConversationState,
                                        ByVal skill As Struct_Skill,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Language is paired with an explicit state. The skill slot is Nothing and the type is
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationState As ConversationState,
                                        ByVal language As Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' State, skill and language come from the caller, and only the timestamp and type are filled
    ''' in.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationState As ConversationState,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Leaves only the timestamp and language empty.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationState As ConversationState,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Leaves only the timestamp and skill empty.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationState As ConversationState,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, conversationState, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' The caller-chosen lower bound separates this overload from the three-argument type-and-skill
    ''' form at the top of the file, which always passes 0.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationType As ConversationType,
                                       ByVal skill As Struct_Skill,
                                       ByVal lower As Integer,
                                       ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Equivalent to the (conversationType, language, upper) overload near the top of the file when
    ''' lower is 0, because both then pass identical values to the worker.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationType As ConversationType,
                                       ByVal language As Struct_Language,
                                       ByVal lower As Integer,
                                       ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' With lower set to 0 this matches the (conversationType, skill, language, upper) overload
    ''' near the top of the file argument for argument.
    ''' </summary>
    Public Function AverageRejected(ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' With lower set to 0 this matches the (skill, language, upper) overload near the top of the
    ''' file. It is the last AverageRejected form before the shared worker.
    ''' </summary>
    Public Function AverageRejected(ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Double

        Return getAverageRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

    End Function

#Region " <<<<< Rejected >>>>> "

    ''' <summary>
    ''' Every AverageRejected overload delegates here. The lower and upper values are used twice:
    ''' once inside the cache key, and again when reading each histogram. Because of this, a cached
    ''' average always corresponds to the bounds it was computed with.
    ''' </summary>
    Private Function getAverageRejected(ByVal timeStamp As TimeStamp,
                                        ByVal conversationState As ConversationState,
                                        ByVal conversationType As ConversationType,
                                        ByVal skill As Struct_Skill,
                                        ByVal language As Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Double

        ' An exception from building the key, reading the cache, fetching the data or averaging is
        ' caught below. The AddOrUpdate step is skipped on that path, so a failed attempt stores
        ' nothing and the next call with the same arguments recomputes.
        Try

            ' Serves as the out target of TryGetValue. On a cache hit it already holds the stored
            ' average and is returned without touching getResultData.
            Dim avg As Double
            ' The bounds are part of the key, so the same filters asked with bounds 0 to 10 and 0
            ' to 20 are computed and cached as two separate entries.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' The lookup and the later store are separate steps, not one atomic operation. Two
            ' threads that miss on the same key at the same time each compute an average and each
            ' store it, and the entry ends up holding whichever value was written last.
            If Not averageRejectedResults.TryGetValue(cacheKey, avg) Then

                ' getResultData receives the complete key, including the bounds. Only Count and
                ' enumeration of its result are used here, and each item must expose
                ' Value.OutcomeHistogram.
                Dim result = getResultData(cacheKey)
                ' Enumerable.Average over an empty sequence of plain numbers throws
                ' InvalidOperationException. This count check keeps an empty result from landing
                ' in the catch block and being logged as an error.
                If result.Count > 0 Then

                    ' Each entry contributes one value from its histogram's Rejected for the
                    ' requested bounds, and the sum is divided by the number of entries. With
                    ' three entries returning 2, 3 and 7, the result is 12 / 3 = 4.0. An entry
                    ' whose Rejected is 0 still counts in the divisor and lowers the average.
                    avg = result.Average(Function(entry) entry.Value.OutcomeHistogram.Rejected(lower, upper))
                Else

                    ' An empty data set gives 0.0, the same value the catch path returns. The
                    ' caller cannot tell "no entries" from "failed" by the value, though only the
                    ' empty case is stored in the cache.
                    avg = 0.0
                End If

                ' The update function ignores the value already stored. If another thread added
                ' this key between the TryGetValue miss and this call, this call's average still
                ' replaces it.
                averageRejectedResults.AddOrUpdate(cacheKey,
                                                   avg,
                                                   Function(key, value)

                                                       ' Returns the average captured from the enclosing
                                                       ' method, not one derived from the existing value
                                                       ' passed in.
                                                       Return avg
                                                   End Function)
            End If

            ' Reached both on a cache hit and right after a newly computed average has been
            ' stored.
            Return avg
        Catch ex As Exception
            ' The exception is logged and not rethrown. Callers of the AverageRejected overloads
            ' get the 0.0 below instead of an exception from the work inside the Try block.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Reached only after the catch block has run. Normal paths return earlier with avg.
        Return 0.0
    End Function

    ''' <summary>
    ''' The five-filter form without a bound passes 0 and Integer.MaxValue, which is the widest pair
    ''' of bounds any MaxRejected overload hands to getMaxRejected.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' With no arguments, every filter takes its fill-in value and the bounds are 0 and
    ''' Integer.MaxValue. No MaxRejected overload lets the caller choose the lower bound, which is 0
    ''' in every call in this group.
    ''' </summary>
    Public Function MaxRejected() As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' A timestamp alone, with state Initialized, type Undefined, and Nothing for both skill and
    ''' language.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The state comes from the caller. Type, skill and language are filled in as in the
    ''' timestamp-only form.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState) As Integer

        Return getMaxRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The conversation type comes from the caller, and the state stays
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationType As ConversationType) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Timestamp and skill, with the full bound range of 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal skill As Struct_Skill) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Timestamp and language, with Nothing in the skill slot.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Only skill and language are passed as Nothing.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType) As Integer

        Return getMaxRejected(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The type is fixed at ConversationType.Undefined alongside a caller-supplied state and skill.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal skill As Struct_Skill) As Integer

        Return getMaxRejected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The language counterpart of the overload above.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Everything but the conversation type comes from the caller.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Everything but the language comes from the caller, and language is passed as Nothing.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill) As Integer

        Return getMaxRejected(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Everything but the skill comes from the caller, and skill is passed as Nothing.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The state is replaced by ConversationState.Initialized while the timestamp, type and skill
    ''' are kept.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The language form of the overload above, again with the state fixed at Initialized.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal language As Struct_Language) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Only the state is filled in here.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Both the state and the type are filled in. Timestamp, skill and language come from the
    ''' caller.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Identical to the five-filter form at the start of this group except that the timestamp is
    ''' passed as Nothing.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' MaxRejected(ConversationState) and MaxRejected(Integer) further down are told apart by
    ''' parameter type. An Integer argument binds to the upper-bound form.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState) As Integer

        Return getMaxRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The conversation type alone, with every other filter filled in and the full bound range.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationType As ConversationType) As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The skill alone, with Nothing for timestamp and language.
    ''' </summary>
    Public Function MaxRejected(ByVal skill As Struct_Skill) As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The language alone, with Nothing for timestamp and skill.
    ''' </summary>
    Public Function MaxRejected(ByVal language As Struct_Language) As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' State and type, with Nothing for timestamp, skill and language.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType) As Integer

        Return getMaxRejected(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The type is ConversationType.Undefined here even though a state is supplied.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                ByVal skill As Struct_Skill) As Integer

        Return getMaxRejected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' State, skill and language, with no timestamp and the type left Undefined.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Integer

        Return getMaxRejected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Leaves only timestamp and language empty.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill) As Integer

        Return getMaxRejected(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Leaves only timestamp and skill empty.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The state becomes ConversationState.Initialized, matching what the (state, type, skill) form
    ''' above sends when it is given Initialized.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill) As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Function MaxRejected(ByVal conversationType As ConversationType,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The conversation type, skill and language without a timestamp, and with the state filled in.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The skill and language only. The state and type are filled in.
    ''' </summary>
    Public Function MaxRejected(ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language) As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Starts the MaxRejected forms that take an upper bound. They keep 0 as the lower bound but
    ''' pass the caller's upper value in place of Integer.MaxValue.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, conversationState, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' MaxRejected(Integer.MaxValue) sends getMaxRejected the same arguments as MaxRejected() with
    ''' no arguments.
    ''' </summary>
    Public Function MaxRejected(ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' A timestamp plus upper bound. Calling it with Integer.MaxValue matches
    ''' MaxRejected(timeStamp).
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Calling it with Integer.MaxValue as upper matches MaxRejected(timeStamp, conversationState).
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The type and the upper bound are passed through, and the state is Initialized.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationType As ConversationType,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The skill and the upper bound are passed through. Language is Nothing.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal skill As Struct_Skill,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The language and the upper bound are passed through. Skill is Nothing.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Only skill and language are filled in.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The type is fixed at Undefined, beside a supplied state, skill and bound.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal skill As Struct_Skill,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The language counterpart of the overload above.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Everything except the type comes from the caller.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Everything except language comes from the caller.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Everything except skill comes from the caller.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' The state is fixed at Initialized, with timestamp, type, skill and bound supplied.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The language form of the overload above.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationType As ConversationType,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Only the state is filled in among the filters.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Both the state and the type are filled in.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Every filter but the timestamp comes from the caller, along with the upper bound.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, conversationState, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' The state and upper bound only. Type, skill and language take their fill-in values.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                      ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The type and upper bound only, with the state Initialized.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationType As ConversationType,
                                   ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The skill and upper bound only.
    ''' </summary>
    Public Function MaxRejected(ByVal skill As Struct_Skill,
                                            ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The language and upper bound only.
    ''' </summary>
    Public Function MaxRejected(ByVal language As Struct_Language,
                                                ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' The state, type and upper bound, with Nothing for skill and language.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The state, skill and upper bound, with the type Undefined.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The state, language and upper bound, with skill Nothing.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                   ByVal language As Struct_Language,
                                   ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' The state, skill, language and upper bound, with no timestamp and the type Undefined.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Leaves the timestamp and language empty and keeps the caller's upper bound.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Leaves the timestamp and skill empty and keeps the caller's upper bound.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, conversationState, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' The type, skill and upper bound, with the state Initialized and language Nothing. Like every
    ''' MaxRejected form, it passes 0 as the lower bound.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal upper As Integer) As Integer

        Return getMaxRejected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)

    End Function

#End Region

End Class
