' Answers the largest and smallest "picked" figure among the statistics that match an optional
' time stamp, conversation state, conversation type, skill and language, measured within a lower
' and upper bound. Each public MaxPicked and MinPicked overload only supplies defaults for the
' filters the caller left out and then forwards to getMaxPicked or getMinPicked. The defaults are
' Nothing for time stamp, skill and language, ConversationState.Initialized for the state, and
' ConversationType.Undefined for the type. As a result the private workers always receive one
' fixed seven-argument shape. getMaxPicked keeps a cache, MaxPickedResults, keyed on all seven
' values. On a miss it computes the maximum of each entry's OutcomeHistogram.Picked(lower, upper)
' over what getResultData returns, then stores that value. MinPicked overloads that omit the
' bounds pass 0 and Integer.MaxValue, and those taking only an upper bound pass 0 as the lower
' bound.
Imports System.Runtime.DesignerServices
Imports System.Threading.Thread
Imports wellevex.Data.UtilityDataAndTime
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports MCCUtilities


Partial Public Class RealtimeConversationStatistics


    ''' <summary>
    ''' Only a time stamp and bounds are supplied, so the state falls back to
    ''' ConversationState.Initialized, the type to ConversationType.Undefined, and skill and
    ''' language to Nothing. All seven values then become the cache key inside getMaxPicked. Every
    ''' MaxPicked overload requires both bounds; none of them supplies default bounds the way the
    ''' MinPicked family does.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The caller's state replaces the Initialized default, and everything else matches the
    ''' time-stamp-only form. Passing ConversationState.Initialized here forwards exactly the same
    ''' arguments as the overload above.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The conversation type is caller-supplied, while the state stays at Initialized and skill and
    ''' language are Nothing. Overload resolution picks this form over the state form purely by the
    ''' enum type of the second argument.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the skill filter is supplied; the language slot receives Nothing, so getMaxPicked sees
    ''' a key whose language is absent.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This is the mirror of the skill form: language is filled in, skill is passed as Nothing, and
    ''' the two enums keep their defaults.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both enum filters come from the caller, while skill and language remain Nothing. With a time
    ''' stamp, this is the first two-filter combination.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and skill are supplied, and the type drops back to ConversationType.Undefined.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and language are supplied; skill is Nothing and the type is Undefined.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Three filters are given here, state, skill and language, and only the conversation type
    ''' takes its default.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill are given, and language is the only filter passed as Nothing.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and language are given, and skill is the only filter passed as Nothing.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Without a state argument, ConversationState.Initialized is substituted, while type and skill
    ''' come from the caller.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type and language come from the caller; the state defaults to Initialized and skill to
    ''' Nothing.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language are all given, and the state alone takes its Initialized default.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language are given, and both enums take their defaults.
    ''' </summary>
    Public Function MaxPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here on the MaxPicked overloads take no time stamp, so Nothing is forwarded in that
    ''' slot. This form still carries the other four filters in full.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The state is the only filter; the time stamp, skill and language are all Nothing and the
    ''' type is Undefined.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The type is the only filter, with every other slot defaulted, including the time stamp.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The skill is the only filter; the time stamp and language are Nothing and both enums keep
    ''' their defaults.
    ''' </summary>
    Public Function MaxPicked(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The language is the only filter, with Nothing for both the time stamp and skill.
    ''' </summary>
    Public Function MaxPicked(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type are supplied without a time stamp, so skill and language are Nothing
    ''' alongside it.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State plus skill with no time stamp; the type falls back to Undefined.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State plus language with no time stamp; skill is Nothing and the type is Undefined.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language are supplied, and only the time stamp and type take their
    ''' defaults.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill are supplied; the time stamp and language are Nothing.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and language are supplied; the time stamp and skill are Nothing.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill are supplied; the state defaults to Initialized and the time stamp and
    ''' language are Nothing.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type and language are supplied; the state defaults to Initialized and the time stamp and
    ''' skill are Nothing.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language are supplied, and the last two slots, time stamp and state, take
    ''' their defaults.
    ''' </summary>
    Public Function MaxPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language are supplied with no time stamp. Both enums take their defaults, which
    ''' makes this the narrowest MaxPicked form.
    ''' </summary>
    Public Function MaxPicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker behind every MaxPicked overload. It checks the cache first, computes only on a
    ''' miss, and converts any exception into a logged error and a return value of 0.
    ''' </summary>
    Private Function getMaxPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Try
            ' The key holds all seven inputs, including lower and upper. The same filters queried
            ' with different bounds, for example 0..10 and 0..20, therefore occupy separate cache
            ' entries.
            Dim cacheKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            Dim result As Integer
            ' On a hit the stored value is returned without touching the histograms. Nothing in
            ' this method removes or refreshes an entry, so a stored value stays as it was
            ' computed.
            If Not MaxPickedResults.TryGetValue(cacheKey, result) Then
                ' The whole key is handed over, so the selection of entries is driven by the same
                ' seven values that identify the cached result.
                Dim resultData = getResultData(cacheKey)
                ' Enumerable.Max over an empty Integer sequence throws InvalidOperationException.
                ' This guard turns "no matching entries" into an ordinary 0 instead of falling
                ' into the Catch block.
                If resultData.Count > 0 Then
                    ' Each entry's histogram reports its picked count for the caller's bounds, and
                    ' the largest one wins. For example, two entries yielding 3 and 7 for
                    ' Picked(lower, upper) give a result of 7.
                    result = resultData.Max(Function(a) a.Value.OutcomeHistogram.Picked(lower, upper))
                Else
                    ' An empty match is cached as 0 as well, so later identical calls return 0
                    ' from the cache without calling getResultData again.
                    result = 0
                End If
                ' The update delegate ignores the existing value and returns this call's result.
                ' If another call stored the same key after TryGetValue missed, this write
                ' replaces it. Two simultaneous misses on one key each compute a value, and the
                ' later write is the one kept.
                MaxPickedResults.AddOrUpdate(cacheKey, result, Function(a, b) result)
            End If
            ' Both a cache hit and a freshly computed value leave through this return; only the
            ' exception path reaches the final Return 0.
            Return result
        Catch ex As Exception
            ' The exception is logged and swallowed, so failures in key construction,
            ' getResultData, Picked or the cache update do not reach the caller.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception. A caller therefore gets the same 0 for a failure as for
        ' an empty match, and nothing is written to the cache on this path.
        Return 0
    End Function


    ''' <summary>
    ''' The MinPicked family forwards to getMinPicked. This form supplies every filter but no
    ''' bounds, so lower is 0 and upper is Integer.MaxValue.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinPicked(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' The parameterless form sends every default: Nothing for time stamp, skill and language,
    ''' Initialized, Undefined, and the bounds 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinPicked() As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp is given; every other filter and both default bounds are filled in as in
    ''' the parameterless form.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and state are supplied, with the type Undefined and bounds 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState) As Integer
        Return getMinPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and type are supplied; the state stays Initialized, and the bounds default to the
    ''' widest Integer range starting at 0.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and skill are supplied, with language Nothing and default bounds.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and language are supplied, with skill Nothing and default bounds.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and type are supplied; skill and language are Nothing.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Integer
        Return getMinPicked(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and skill are supplied; the type falls back to Undefined.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Integer
        Return getMinPicked(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Integer
        Return getMinPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language are supplied, and only the type and the bounds use
    ''' defaults.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinPicked(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill are supplied; language is Nothing.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return getMinPicked(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return getMinPicked(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill are supplied without a state, so Initialized is substituted.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language are supplied; only the state and the bounds default.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language are supplied; both enums and both bounds default.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This starts the unbounded MinPicked forms without a time stamp; Nothing fills the time stamp
    ''' slot here and in the overloads that follow.
    ''' </summary>
    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinPicked(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State only, with no time stamp, and the bounds 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinPicked(ByVal conversationState As ConversationState) As Integer
        Return getMinPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type only; every other slot defaults, including the bounds.
    ''' </summary>
    Public Function MinPicked(ByVal conversationType As ConversationType) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill only; the time stamp and language are Nothing, and the enums and bounds default.
    ''' </summary>
    Public Function MinPicked(ByVal skill As Struct_Skill) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language only, with the same defaults as the skill-only form.
    ''' </summary>
    Public Function MinPicked(ByVal language As Struct_Language) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type without a time stamp; skill and language are Nothing.
    ''' </summary>
    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Integer
        Return getMinPicked(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Integer
        Return getMinPicked(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Integer
        Return getMinPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language are supplied; the time stamp is Nothing and the type is Undefined.
    ''' </summary>
    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinPicked(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return getMinPicked(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return getMinPicked(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill are supplied; the state is Initialized and the bounds are unlimited above 0.
    ''' </summary>
    Public Function MinPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language are supplied; this is the last MinPicked form that takes no bound at all.
    ''' </summary>
    Public Function MinPicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This group takes only an upper bound, so lower is fixed at 0. For example, upper = 10 sends
    ''' the range 0..10 to getMinPicked together with every filter supplied here.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' A single Integer is read as the upper bound, giving getMinPicked(Nothing, Initialized,
    ''' Undefined, Nothing, Nothing, 0, upper).
    ''' </summary>
    Public Function MinPicked(ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus an upper bound; the filters take their defaults and lower is 0.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and an upper bound; the type is Undefined and lower is 0.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and type with an upper bound; skill and language are Nothing.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language with an upper bound; only the type defaults.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language with an upper bound; the state defaults to Initialized.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The upper-bound-only forms without a time stamp start here; Nothing is passed for it and
    ''' lower stays 0.
    ''' </summary>
    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and upper bound only; the type is Undefined, and skill, language and time stamp are
    ''' Nothing.
    ''' </summary>
    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and upper bound only; the language and time stamp are Nothing.
    ''' </summary>
    Public Function MinPicked(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and upper bound; the remaining slots are defaulted.
    ''' </summary>
    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill, language and upper bound; the type defaults.
    ''' </summary>
    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type, skill and upper bound; the state is Initialized and language is Nothing.
    ''' </summary>
    Public Function MinPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinPicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill, language and upper bound; this is the last of the forms that fix lower at 0.
    ''' </summary>
    Public Function MinPicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Both bounds and every filter are forwarded untouched; this is the only MinPicked form that
    ''' passes all seven caller values straight through.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Two Integers select this form as (lower, upper), with every filter defaulted. For example,
    ''' MinPicked(5, 20) sends the range 5..20 with no time stamp, skill or language.
    ''' </summary>
    Public Function MinPicked(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function


    ''' <summary>
    ''' Time stamp with explicit bounds; the other filters default.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and explicit bounds; the type is Undefined and skill and language are
    ''' Nothing.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and explicit bounds; the state stays Initialized and skill and language are
    ''' Nothing.
    ''' </summary>
    Public Function MinPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

End Class
