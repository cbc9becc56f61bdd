' Answers minimum and rate queries over realtime conversation statistics. Each query is filtered
' by some mix of time stamp, conversation state, conversation type, skill and language, plus an
' integer bound range. Every public overload only fills in defaults for the filters it leaves out
' and forwards to one of two private workers, getMin or getRate, so the overloads differ only in
' which arguments they accept. getMin packs the filters and bounds into a CacheKeyWithBounds and
' returns the value stored in MinResults when there is one. Otherwise it asks getResultData for
' the matching rows, takes the smallest histogram count within the bounds, and stores it. A
' missing state falls back to ConversationState.Initialized, a missing type to
' ConversationType.Undefined, and a missing time stamp, skill or language to Nothing.
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeConversationStatistics

#Region "Min"

    ''' <summary>
    ''' Filters by the given state and language, with skill left as Nothing and type as Undefined.
    ''' No Min overload forwards a time stamp, so every minimum is computed and cached with a
    ''' Nothing time stamp in its key.
    ''' </summary>
    Public Function Min(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Same as the state-and-language form but narrowed further by skill, with type still
    ''' Undefined.
    ''' </summary>
    Public Function Min(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The caller chooses both state and type, and language is passed as Nothing, so skill is the
    ''' only other filter that narrows the rows.
    ''' </summary>
    Public Function Min(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Mirrors the previous overload with language in place of skill, so skill is passed as
    ''' Nothing.
    ''' </summary>
    Public Function Min(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' With no state argument, the state slot is filled with ConversationState.Initialized. These
    ''' forms therefore build the same key arguments as a call that passes Initialized explicitly.
    ''' </summary>
    Public Function Min(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type plus language, with state set to Initialized and skill to Nothing.
    ''' </summary>
    Public Function Min(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language are all supplied, and only the state falls back to Initialized.
    ''' </summary>
    Public Function Min(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Neither state nor type is given, so both take their defaults, Initialized and Undefined.
    ''' Skill and language filter the rows.
    ''' </summary>
    Public Function Min(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the smallest in-bounds histogram count across the rows that match the filters, and
    ''' computes it only when MinResults has no entry for the key. Lower and upper are used twice:
    ''' as part of the cache key and as the arguments to OutcomeHistogram.Count. The same filters
    ''' with different bounds are therefore stored as separate entries.
    ''' </summary>
    Private Function getMin(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer

        Try

            Dim cacheKeyWithBounds As CacheKeyWithBounds
            ' Holds either the value that TryGetValue copies out of the cache or the freshly
            ' computed minimum, and is the single value returned on the success path.
            Dim resultIntegerValue As Integer

            ' The key carries every filter and both bounds. A lookup hits only when an earlier
            ' call stored a key that MinResults treats as equal to this one.
            cacheKeyWithBounds = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' On a hit, TryGetValue has already written the stored minimum into
            ' resultIntegerValue, so the empty branch needs no work and falls through to the
            ' Return below.
            If MinResults.TryGetValue(cacheKeyWithBounds, resultIntegerValue) Then

            Else
                ' This is the cache-miss path: fetch the rows that match this key. Each row is
                ' read through its Value, whose OutcomeHistogram supplies the count used below.
                Dim entries = getResultData(cacheKeyWithBounds)
                ' Enumerable.Min throws on an empty sequence, so an empty row set is handled here
                ' and yields 0 instead.
                If entries.Count > 0 Then
                    ' Each row is reduced to its histogram count between lower and upper, and the
                    ' smallest count is kept. For example, rows whose counts come to 4, 2 and 9
                    ' give 2.
                    resultIntegerValue = entries.Min(Function(row) row.Value.OutcomeHistogram.Count(lower, upper))
                Else : resultIntegerValue = 0
                End If

                ' The result is stored under the key, including a 0 from an empty row set, so
                ' later calls with the same key skip getResultData. The update function ignores
                ' the existing value and returns this result. If another call stored the same key
                ' after the TryGetValue check, its entry is replaced with this one.
                MinResults.AddOrUpdate(cacheKeyWithBounds, resultIntegerValue, Function(key, value) resultIntegerValue)
            End If
            ' Reached on both the hit and the miss path, after the cache has been read or written.
            Return resultIntegerValue

        Catch ex As Exception
            ' Any exception from key construction, row retrieval, counting or storing is traced
            ' and swallowed. Nothing new is written to MinResults on this path, so the next call
            ' with the same key computes again.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Reached only after an exception. Callers cannot tell this 0 from a real minimum of 0 or
        ' from an empty row set.
        Return 0
    End Function
#End Region

#Region "Rate"

    ''' <summary>
    ''' This is the fullest unbounded form. Every filter is passed through, and the range is fixed
    ''' to 0 and Integer.MaxValue, the widest non-negative Integer range. Every overload in this
    ''' group uses those two bounds.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType,
                         skill As Struct_Skill, language As Struct_Language) As Double
        Return getRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No filters at all: a Nothing time stamp, state Initialized, type Undefined, and neither
    ''' skill nor language, with the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function Rate() As Double
        Return getRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here to the next group, the unbounded overloads take a time stamp plus some subset of
    ''' the other filters. Each filter that is left out gets the same default as in the
    ''' parameterless form.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp) As Double
        Return getRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Because an enum widens to Integer, Rate(timeStamp, upper) below also accepts a
    ''' ConversationState value. Overload resolution prefers this exact match, so the value filters
    ''' by state rather than becoming an upper bound.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill alone narrows the rows for this time stamp. State and type take their defaults, and
    ''' language is Nothing.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type are both fixed by the caller, so only skill and language are left as Nothing.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
        Return getRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Four of the five filters are supplied, and language is the one passed as Nothing.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State is the only filter left to its Initialized default.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Rate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here to the end of the unbounded group, the overloads drop the time stamp and pass
    ''' Nothing, otherwise following the same default pattern as above.
    ''' </summary>
    Public Function Rate(conversationState As ConversationState, conversationType As ConversationType,
                         skill As Struct_Skill, language As Struct_Language) As Double
        Return getRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A ConversationState argument binds here by exact match even though Rate(upper As Integer)
    ''' could also take it through enum widening, so the value becomes a state filter.
    ''' </summary>
    Public Function Rate(conversationState As ConversationState) As Double
        Return getRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Likewise, a ConversationType argument binds here and not to the Integer upper overload, and
    ''' state falls back to Initialized.
    ''' </summary>
    Public Function Rate(conversationType As ConversationType) As Double
        Return getRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rate(skill As Struct_Skill) As Double
        Return getRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rate(language As Struct_Language) As Double
        Return getRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Rate(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rate(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rate(conversationState As ConversationState, language As Struct_Language) As Double
        Return getRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language are supplied. Type stays Undefined and there is no time stamp.
    ''' </summary>
    Public Function Rate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Rate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Rate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rate(conversationType As ConversationType, language As Struct_Language) As Double
        Return getRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Rate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the last unbounded overload: skill and language only, with every other slot at its
    ''' default.
    ''' </summary>
    Public Function Rate(skill As Struct_Skill, language As Struct_Language) As Double
        Return getRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' In the upper-bounded group, each overload mirrors an unbounded one above but passes the
    ''' caller's upper value, with lower fixed at 0. For example, Rate(skill, 10) asks getRate for
    ''' bounds 0 and 10 with that skill.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType,
                         skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' An Integer argument such as Rate(5) binds here rather than to an enum overload, because
    ''' Integer does not widen to an enum. The 5 becomes the upper bound with no filters.
    ''' </summary>
    Public Function Rate(upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A time stamp plus an upper bound. Every other filter takes its default, and lower is 0.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With the time stamp, state and type supplied, skill and language are passed as Nothing under
    ''' bounds 0 and upper.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the time-stamped upper-bounded form with every filter except state, which stays
    ''' Initialized.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here to the two-bound group, the time stamp is dropped and passed as Nothing, and lower
    ''' stays 0.
    ''' </summary>
    Public Function Rate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' For example, Rate(state, 3) lands here and asks getRate for that state with bounds 0 and 3.
    ''' </summary>
    Public Function Rate(conversationState As ConversationState, upper As Integer) As Double
        Return getRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Rate(conversationType As ConversationType, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Rate(skill As Struct_Skill, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language with an upper bound, so state is Initialized, type is Undefined and skill is
    ''' Nothing.
    ''' </summary>
    Public Function Rate(language As Struct_Language, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Rate(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Rate(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Rate(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Rate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function Rate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Rate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Rate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Rate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Rate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last upper-only overload: skill and language with lower 0 and the caller's
    ''' upper.
    ''' </summary>
    Public Function Rate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' In the two-bound group, both lower and upper come from the caller and reach getRate
    ''' unchanged. No overload in this file reorders or checks them, so an inverted pair such as
    ''' lower 10 and upper 5 is forwarded exactly as given.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType,
                         skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Two Integer arguments bind here as lower and upper. A single Integer selects Rate(upper)
    ''' above instead, where lower is 0.
    ''' </summary>
    Public Function Rate(lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A time stamp with both bounds, and every other filter at its default.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The time stamp, state and type are fixed by the caller. Skill and language are Nothing, and
    ''' the caller's lower and upper are passed on.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State is the only filter left at Initialized, and both bounds are passed through.
    ''' </summary>
    Public Function Rate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    Public Function Rate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here to the end of the file, the two-bound overloads pass Nothing as the time stamp.
    ''' This one forwards every other filter exactly as given.
    ''' </summary>
    Public Function Rate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State with both bounds. Type stays Undefined and skill and language are Nothing.
    ''' </summary>
    Public Function Rate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function Rate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Rate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Rate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type with both bounds, and skill and language as Nothing.
    ''' </summary>
    Public Function Rate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Rate(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Rate(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function Rate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Everything but language and the time stamp is supplied, and both bounds come from the
    ''' caller.
    ''' </summary>
    Public Function Rate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Rate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function Rate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Rate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the final two-bound form: type, skill and language, with state at Initialized and no
    ''' time stamp.
    ''' </summary>
    Public Function Rate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

#End Region

End Class
