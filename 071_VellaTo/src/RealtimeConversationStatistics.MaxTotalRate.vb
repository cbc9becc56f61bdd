' Computes a peak total rate and a lowest total rate from conversation statistics, narrowed by an
' optional time stamp, conversation state, conversation type, skill, language and a lower and
' upper integer bound handed to the histogram total. Each public MaxTotalRate or MinTotalRate
' overload holds a single Return that fills in defaults for the arguments it does not take and
' forwards to one private worker per statistic, so all overloads of a name share one calculation.
' The defaults are Nothing for time stamp, skill and language, ConversationState.Initialized,
' ConversationType.Undefined and a lower bound of 0. The max worker turns all seven arguments into
' a cache key, returns a value already held in MaxTotalRateResults, and otherwise loads matching
' entries through getResultData, computes the value and stores it under that key.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "MaxTotalRate"

#Region "Without Bounds"

    ''' <summary>
    ''' Although it sits under "Without Bounds", this overload still takes an upper bound and fixes
    ''' only the lower bound at 0. The state defaults to ConversationState.Initialized, and that
    ''' same state is the one whose histogram total getMaxTotalRate reads. Example: MaxTotalRate(ts,
    ''' type, skill, lang, 50) gives the same result as the seven-argument form called with
    ''' Initialized, type Undefined replaced by type, 0 and 50.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type is left as ConversationType.Undefined, so the key differs from the overload above even
    ''' for equal time stamp, skill and language.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Passes Nothing as the time stamp, so its result is cached under a key separate from any call
    ''' that supplies a time stamp, even one with the same other filters.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Which overload binds depends on the static argument types: an enum-typed ConversationState
    ''' first argument lands here, while two Integer arguments bind to the (lower, upper) overload
    ''' instead and are read as bounds.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same shape as the state-only overload; a ConversationType argument selects this one and the
    ''' state is left at Initialized.
    ''' </summary>
    Public Function MaxTotalRate(conversationType As ConversationType,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill only; time stamp and language go through as Nothing, with lower 0.
    ''' </summary>
    Public Function MaxTotalRate(skill As Struct_Skill,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language only; skill goes through as Nothing, so the key is built from the language and the
    ''' defaults.
    ''' </summary>
    Public Function MaxTotalRate(language As Struct_Language,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type are both given; skill and language stay Nothing.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The given state both narrows the data set through the key and chooses which state
    ''' getMaxTotalRate totals in each histogram.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State with language; type falls back to Undefined and skill to Nothing.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 language As Struct_Language,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language; only time stamp and type take defaults.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Language is passed as Nothing while state, type and skill come from the caller.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill is passed as Nothing while state, type and language come from the caller.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 language As Struct_Language,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type with skill; the state reverts to Initialized for both key and histogram total.
    ''' </summary>
    Public Function MaxTotalRate(conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type with language; skill and time stamp go through as Nothing.
    ''' </summary>
    Public Function MaxTotalRate(conversationType As ConversationType,
                                 language As Struct_Language,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Three filters without time stamp or state; lower stays 0.
    ''' </summary>
    Public Function MaxTotalRate(conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language together; the state is Initialized and the type Undefined.
    ''' </summary>
    Public Function MaxTotalRate(skill As Struct_Skill,
                                 language As Struct_Language,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
#End Region

#Region "With Bounds"

    ''' <summary>
    ''' Passes every argument through unchanged; all other MaxTotalRate overloads are this call with
    ''' some arguments replaced by their defaults.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the bounds are supplied. Example: MaxTotalRate(5, 20) keys and totals with Initialized,
    ''' Undefined and Nothing filters over the range 5 to 20. Integer literals choose this overload
    ''' over the enum-first ones.
    ''' </summary>
    Public Function MaxTotalRate(lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus bounds; every other filter is defaulted.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and bounds; type stays Undefined and skill and language Nothing.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and bounds; the histogram total is read for ConversationState.Initialized.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and bounds; language is Nothing.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, language and bounds; skill is Nothing.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and bounds; skill and language are Nothing.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and bounds; type is Undefined.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, language and bounds; type is Undefined and skill Nothing.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except type, which is passed as ConversationType.Undefined.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except language, which is passed as Nothing.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except skill, which is passed as Nothing.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and bounds, with state left at Initialized.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, language and bounds, with state left at Initialized.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Everything except state, which falls back to ConversationState.Initialized.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill, language and bounds; state Initialized and type Undefined.
    ''' </summary>
    Public Function MaxTotalRate(timeStamp As TimeStamp,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The full form without a time stamp; Nothing goes into the key in its place.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and bounds only; other filters are defaulted.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type and bounds only; the state read from each histogram is Initialized.
    ''' </summary>
    Public Function MaxTotalRate(conversationType As ConversationType,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and bounds only.
    ''' </summary>
    Public Function MaxTotalRate(skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language and bounds only.
    ''' </summary>
    Public Function MaxTotalRate(language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and bounds; skill and language are Nothing.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and bounds; type Undefined.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State, language and bounds; type Undefined and skill Nothing.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill, language and bounds; only type and time stamp are defaulted.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type, skill and bounds; language Nothing.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State, type, language and bounds; skill Nothing.
    ''' </summary>
    Public Function MaxTotalRate(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and bounds; state Initialized.
    ''' </summary>
    Public Function MaxTotalRate(conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type, language and bounds; state Initialized.
    ''' </summary>
    Public Function MaxTotalRate(conversationType As ConversationType,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill, language and bounds; time stamp Nothing and state Initialized.
    ''' </summary>
    Public Function MaxTotalRate(conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill, language and bounds, the last forwarding overload for the max statistic.
    ''' </summary>
    Public Function MaxTotalRate(skill As Struct_Skill,
                                 language As Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As Double
        Return getMaxTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
#End Region

    ''' <summary>
    ''' Shared worker behind every MaxTotalRate overload: looks up a cached result for the exact
    ''' argument set, or computes it from getResultData and caches it. A computed result is the
    ''' largest histogram total among the matching entries, divided by the entry count times
    ''' StatisticsConfiguration.EntryWidth, and any exception yields 0.
    ''' </summary>
    Private Function getMaxTotalRate(timeStamp As TimeStamp,
                                     conversationState As ConversationState,
                                     conversationType As ConversationType,
                                     skill As Struct_Skill,
                                     language As Struct_Language,
                                     lower As Integer,
                                     upper As Integer) As Double
        ' The whole lookup, load and calculation sit in one Try, so an exception from the key
        ' constructor, the cache, getResultData or a histogram total is logged and turned into a 0
        ' result.
        Try
            Dim resultValue As Double
            ' All seven arguments go into the key, so calls differing in any one of them, bounds
            ' included, are cached separately. Example: bounds 0 to 50 and 0 to 51 with the same
            ' filters are each computed once and stored under two keys.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit the stored value is returned without calling getResultData. Nothing in this
            ' method removes or refreshes an entry, so for an existing key it keeps returning the
            ' first value stored.
            If Not MaxTotalRateResults.TryGetValue(cacheKey, resultValue) Then
                ' The same key object that indexes the cache also selects the data, so the filters
                ' used for loading always match the filters the result is stored under.
                Dim resultData = getResultData(cacheKey)
                ' The count check guards both steps of the formula: Enumerable.Max throws on an
                ' empty sequence, and a count of 0 would make the divisor 0.
                If (resultData.Count > 0) Then
                    ' Each entry's StateHistogram is totalled for the requested state within lower
                    ' and upper; the largest total, converted to Double by CDbl, is divided by
                    ' entry count times EntryWidth. Example: three entries with totals 4, 10 and 7
                    ' and an EntryWidth of 60 give 10 / (3 * 60) = 10 / 180, about 0.0556.
                    resultValue = CDbl(resultData.Max(Function(x) x.Value.StateHistogram.Total(conversationState, lower, upper))) / (resultData.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' When no entries match, the result is 0, and this 0 is cached like any other
                    ' value, so later identical calls return it without loading data again.
                    resultValue = 0
                End If
                ' The update function ignores the old value and returns the newly computed one, so
                ' an entry stored for the same key between the lookup and this point is
                ' overwritten.
                MaxTotalRateResults.AddOrUpdate(cacheKey, resultValue, Function(k, o) resultValue)
            End If
            ' Returns either the cached value from the lookup or the value just computed and
            ' stored.
            Return resultValue
        Catch ex As Exception
            ' Logs the exception and falls through to the final Return. Because the exception
            ' skips the AddOrUpdate call, no entry is written and the next identical call
            ' recomputes.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception; callers get 0, the same value as an empty data set, so
        ' the two cases cannot be told apart from the return value.
        Return 0
    End Function
#End Region

#Region "MinTotalRate"
#Region "Without Bounds"

    ''' <summary>
    ''' "Without Bounds" for the min statistic means lower 0 and upper Integer.MaxValue, the widest
    ''' non-negative Integer range, unlike the max overloads of the same name, which still require
    ''' an upper bound. This form passes all five filters through to getMinTotalRate.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No arguments: every filter takes its default and the range is 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinTotalRate() As Double
        Return getMinTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp only, with the full default range.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp) As Double
        Return getMinTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and state; type, skill and language take their defaults.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState) As Double
        Return getMinTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and type, with state at Initialized.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationType As ConversationType) As Double
        Return getMinTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and skill; language Nothing.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 skill As Struct_Skill) As Double
        Return getMinTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and language; skill Nothing.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and type; skill and language Nothing.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType) As Double
        Return getMinTotalRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and skill; type Undefined.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 skill As Struct_Skill) As Double
        Return getMinTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and language; type Undefined.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language; only type is defaulted.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill; language Nothing.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill) As Double
        Return getMinTotalRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and language; skill Nothing.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill; state Initialized.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill) As Double
        Return getMinTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and language; state Initialized.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language; only state is defaulted.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language; state Initialized and type Undefined.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' All filters except time stamp, which goes through as Nothing.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A ConversationState argument binds here; an Integer argument binds to MinTotalRate(upper)
    ''' instead and is read as an upper bound.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState) As Double
        Return getMinTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type only; a ConversationType argument selects this overload.
    ''' </summary>
    Public Function MinTotalRate(conversationType As ConversationType) As Double
        Return getMinTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill only, with the full default range.
    ''' </summary>
    Public Function MinTotalRate(skill As Struct_Skill) As Double
        Return getMinTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language only, with the full default range.
    ''' </summary>
    Public Function MinTotalRate(language As Struct_Language) As Double
        Return getMinTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type; skill and language Nothing.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState,
                                 conversationType As ConversationType) As Double
        Return getMinTotalRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and skill; type Undefined.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState,
                                 skill As Struct_Skill) As Double
        Return getMinTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and language; type Undefined.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language; type Undefined and time stamp Nothing.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and skill; language Nothing.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill) As Double
        Return getMinTotalRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and language; skill Nothing.
    ''' </summary>
    Public Function MinTotalRate(conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill; state Initialized.
    ''' </summary>
    Public Function MinTotalRate(conversationType As ConversationType,
                                 skill As Struct_Skill) As Double
        Return getMinTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and language; state Initialized.
    ''' </summary>
    Public Function MinTotalRate(conversationType As ConversationType,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language; state Initialized.
    ''' </summary>
    Public Function MinTotalRate(conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language; state Initialized and type Undefined.
    ''' </summary>
    Public Function MinTotalRate(skill As Struct_Skill,
                                 language As Struct_Language) As Double
        Return getMinTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#End Region

#Region "With Bounds"

    ''' <summary>
    ''' The min overloads under "With Bounds" take only an upper bound; lower is fixed at 0.
    ''' Example: upper 30 forwards the range 0 to 30 together with all five filters.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper bound only; an Integer argument binds here rather than to an enum-typed
    ''' single-argument overload.
    ''' </summary>
    Public Function MinTotalRate(upper As Integer) As Double


        Return getMinTotalRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and upper bound; other filters defaulted.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and upper bound; type Undefined.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and upper bound; state Initialized.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and upper bound; language Nothing.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 skill As Struct_Skill,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, language and upper bound; skill Nothing.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 language As Struct_Language,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and upper bound; skill and language Nothing.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and upper bound; type Undefined.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, language and upper bound; type Undefined and skill Nothing.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 language As Struct_Language,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill, language and upper bound; only type is defaulted.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 skill As Struct_Skill,
                                 language As Struct_Language,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type, skill and upper bound; language Nothing.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type, language and upper bound; skill Nothing.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 language As Struct_Language,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and upper bound; state Initialized, language Nothing and lower 0.
    ''' </summary>
    Public Function MinTotalRate(timeStamp As TimeStamp,
                                 conversationType As ConversationType,
                                 skill As Struct_Skill,
                                 upper As Integer) As Double


        Return getMinTotalRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

#End Region

#End Region

End Class
