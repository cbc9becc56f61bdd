' Answers queries for an abandoned value and an abandoned average, filtered by any mix of time
' stamp, conversation state, conversation type, skill and language, plus a lower and upper bound.
' Each Abandoned overload fills in defaults for the filters the caller leaves out and forwards to
' getAbandoned. getAbandoned builds a CacheKeyWithBounds and returns the value already held for it
' in AbandonedResults. Otherwise it asks getResultData for the entries matching that key, sums
' what each entry's OutcomeHistogram.Abandoned reports for the bounds, and stores the sum. The
' AverageAbandoned overloads apply the same filter defaults, use 0 and Integer.MaxValue for any
' bound left out, and forward to getAverageAbandoned. AbandonedResults is not local to any call,
' so a stored value serves every later call that builds an equal key.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Partial Class RealtimeConversationStatistics

#Region "Private and Public Method"

    ''' <summary>
    ''' Takes every filter except language, which goes to getAbandoned as Nothing. Like every
    ''' Abandoned overload, it has no default bounds, so the caller must always give lower and
    ''' upper.
    ''' </summary>
    Public Function Abandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Same as the overload above with the skill slot swapped for language; skill goes in as
    ''' Nothing. The overloads are told apart only by the declared type of the fourth argument.
    ''' </summary>
    Public Function Abandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Leaving out the state sends ConversationState.Initialized. Abandoned(ts, type, skill, 0, 10)
    ''' therefore reaches getAbandoned with exactly the arguments of Abandoned(ts,
    ''' ConversationState.Initialized, type, skill, 0, 10).
    ''' </summary>
    Public Function Abandoned(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language counterpart of the overload above: state becomes Initialized and skill becomes
    ''' Nothing.
    ''' </summary>
    Public Function Abandoned(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Keeps the time stamp, type, skill and language but fixes the state at Initialized.
    ''' </summary>
    Public Function Abandoned(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Without a type argument, ConversationType.Undefined is sent, together with Initialized for
    ''' the state.
    ''' </summary>
    Public Function Abandoned(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here down to getAbandoned, no overload takes a TimeStamp, and each passes Nothing for
    ''' it. A count asked for with a time stamp and one asked for without therefore reach
    ''' getAbandoned with different first arguments.
    ''' </summary>
    Public Function Abandoned(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' With only a state given, type, skill and language become Undefined, Nothing and Nothing.
    ''' This and the next three overloads differ only in the type of the first argument, which picks
    ''' the slot it fills.
    ''' </summary>
    Public Function Abandoned(ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the type is supplied; the state falls back to Initialized and both structures to
    ''' Nothing.
    ''' </summary>
    Public Function Abandoned(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A lone skill goes into the skill slot, with every other filter at its default.
    ''' </summary>
    Public Function Abandoned(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A lone language goes into the language slot, with every other filter at its default.
    ''' </summary>
    Public Function Abandoned(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type are both caller-given here, so neither enum default applies. Skill and
    ''' language become Nothing.
    ''' </summary>
    Public Function Abandoned(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The caller's state is kept and the type falls back to Undefined.
    ''' </summary>
    Public Function Abandoned(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Abandoned(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Passes both structures with an explicit state; only the type is defaulted to Undefined.
    ''' </summary>
    Public Function Abandoned(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Full filter set apart from time stamp and language.
    ''' </summary>
    Public Function Abandoned(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Abandoned(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' With state omitted, Initialized is sent even though type and skill are both caller-given.
    ''' </summary>
    Public Function Abandoned(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Abandoned(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The widest overload without a state or time stamp: Nothing, Initialized, then the three
    ''' caller values.
    ''' </summary>
    Public Function Abandoned(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language together, with state Initialized and type Undefined.
    ''' </summary>
    Public Function Abandoned(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' All Abandoned overloads funnel into this method. It computes a value at most once per key
    ''' and reads it back from AbandonedResults afterwards. Any exception thrown while building the
    ''' key, fetching data or storing the sum ends in the Catch, and the method then returns 0.
    ''' </summary>
    Private Function getAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Holds the result for the normal return path; it is assigned only after the Try body gets
        ' through lookup or computation.
        Dim result As Integer
        Try
            Dim resultkeyvalue As Integer
            ' Lower and upper go into the key along with the five filters. The summed value
            ' depends on them, so one filter set with different bounds has to be told apart.
            Dim CacheKey As CacheKeyWithBounds = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit the stored value is used directly and getResultData is not called. Result
            ' data read for a key is therefore not re-read by this method once a value is stored
            ' under that key.
            If Not AbandonedResults.TryGetValue(CacheKey, resultkeyvalue) Then
                ' getResultData receives the whole key rather than the separate arguments. If it
                ' returns Nothing, the Count check below throws, the Catch logs it, and 0 comes
                ' back with nothing stored.
                Dim lst = getResultData(CacheKey)
                ' An empty list skips the Sum. The 0 assigned below is still stored at the
                ' AddOrUpdate, so later calls with an equal key return 0 without fetching again.
                If lst.Count > 0 Then
                    ' Each entry is read through q.Value, and its histogram is asked for the
                    ' amount between the same lower and upper used in the key. Example: two
                    ' matching entries whose histograms report 3 and 5 for bounds 0 to 60 give 8,
                    ' which is stored and returned.
                    resultkeyvalue = lst.Sum(Function(q) q.Value.OutcomeHistogram.Abandoned(lower, upper))
                Else
                    resultkeyvalue = 0
                End If
                ' The update function returns the value just computed. If another call stored this
                ' key between the TryGetValue and here, that value is replaced. When two calls
                ' miss at once, both compute, and the later write is what stays.
                AbandonedResults.AddOrUpdate(CacheKey, resultkeyvalue, Function(x, y) resultkeyvalue)
            End If
            ' Reached on both the hit and miss paths, so the stored and returned values match.
            result = resultkeyvalue
        Catch ex As Exception
            ' The exception is logged and not rethrown; callers see no error.
            GeneralTrace.Trace.Error(ex)
            ' Leaves the Try block for the label below, skipping the normal Return.
            GoTo ErrorExit
        End Try
        Return result

ErrorExit:

        ' Nothing in a function returning Integer yields 0. A failed call returns the same value
        ' as a key with no abandoned entries, and because the AddOrUpdate was skipped, the next
        ' call retries.
        Return Nothing
    End Function

    ''' <summary>
    ''' This first group of AverageAbandoned overloads takes no bounds and always passes 0 and
    ''' Integer.MaxValue, the full non-negative Integer range. The same filter defaults as Abandoned
    ''' apply: Nothing for time stamp and structures, Initialized for state, Undefined for type.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no arguments, every filter is at its default and the bounds are 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageAbandoned() As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp is caller-given; the rest match the parameterless overload.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState) As Double
        Return getAverageAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The type is kept and the state falls back to Initialized.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type are both given, so neither enum default is used here.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
        Return getAverageAbandoned(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
        Return getAverageAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Explicit state with both structures; only the type becomes Undefined.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except language is caller-given.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageAbandoned(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With the state omitted, Initialized is sent alongside the caller's type and skill.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language with a time stamp, both enums at their defaults.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here to the first upper-only overload, no time stamp is taken and Nothing is passed in
    ''' its place.
    ''' </summary>
    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A lone state with every other filter at its default.
    ''' </summary>
    Public Function AverageAbandoned(ByVal conversationState As ConversationState) As Double
        Return getAverageAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal conversationType As ConversationType) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A lone skill; with no time stamp the first argument is Nothing.
    ''' </summary>
    Public Function AverageAbandoned(ByVal skill As Struct_Skill) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
        Return getAverageAbandoned(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State plus skill; type becomes Undefined and language Nothing.
    ''' </summary>
    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
        Return getAverageAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and skill are given; only language is Nothing.
    ''' </summary>
    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageAbandoned(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill, with the state falling back to Initialized.
    ''' </summary>
    Public Function AverageAbandoned(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageAbandoned(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language only, so both enums are at their defaults.
    ''' </summary>
    Public Function AverageAbandoned(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads from here take an upper bound but no lower one, and fix lower at 0.
    ''' AverageAbandoned(30) therefore asks for the range 0 to 30 with every filter at its default.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' An Integer argument is an exact match here, so it binds to this overload. An enum argument
    ''' binds to its own single-enum overload above, which it matches exactly.
    ''' </summary>
    Public Function AverageAbandoned(ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and upper bound; lower is 0 and the other filters are at their defaults.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type with an upper bound; the state becomes Initialized.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type with an upper bound, with skill and language as Nothing.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Full filter set except type, which becomes Undefined, with bounds 0 to upper.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with a time stamp; state falls back to Initialized.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with a time stamp; both enums defaulted, lower fixed at 0.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The upper-only overloads that take no time stamp start here and pass Nothing for it.
    ''' </summary>
    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and upper bound only.
    ''' </summary>
    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type with an upper bound; structures become Nothing.
    ''' </summary>
    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language; only type is defaulted.
    ''' </summary>
    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with an upper bound; state becomes Initialized.
    ''' </summary>
    Public Function AverageAbandoned(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageAbandoned(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with an upper bound; both enums at their defaults.
    ''' </summary>
    Public Function AverageAbandoned(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The last group passes both bounds through unchanged. Nothing here checks that lower does not
    ''' exceed upper; the pair goes straight to getAverageAbandoned as given.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both bounds with every filter at its default. AverageAbandoned(10, 20) asks for 10 to 20
    ''' across all defaults.
    ''' </summary>
    Public Function AverageAbandoned(ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and both bounds; the other filters are at their defaults.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type with both bounds; the state falls back to Initialized.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type with both bounds, with skill and language as Nothing.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and skill with a time stamp; type becomes Undefined.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except type, with caller-given bounds; type is sent as Undefined.
    ''' </summary>
    Public Function AverageAbandoned(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

End Class
