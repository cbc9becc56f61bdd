' Answers abandoned-conversation queries over the realtime conversation statistics, filtered by
' any mix of timestamp, conversation state, conversation type, skill and language, plus a lower
' and an upper bound. Each public MinAbandoned overload fills the filters it does not take with
' fixed defaults (Nothing for timestamp, skill and language, ConversationState.Initialized for
' state, ConversationType.Undefined for type) and forwards to getMinAbandoned. getMinAbandoned
' computes a minimum once per argument combination and keeps it in the shared MinAbandonedResults
' cache. The AbandonedRate overloads fill defaults the same way and forward to getAbandonedRate,
' using bounds 0 and Integer.MaxValue when the caller gives none, or 0 and the given upper when
' only upper is supplied.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports System.Collections.Concurrent

Partial Public Class RealtimeConversationStatistics

#Region "--- data --- "

#End Region


#Region "GET           min AND Abandoned"

    ''' <summary>
    ''' There is no conversationType parameter here, so the type is fixed to
    ''' ConversationType.Undefined while timestamp, state, skill and language pass through as given.
    ''' </summary>
    Public Function MinAbandoned(TimeStamp As TimeStamp, conversationState As ConversationState, Skill As Struct_Skill, Language As Struct_Language,
                                 lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(TimeStamp, conversationState, ConversationType.Undefined, Skill, Language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill is passed and Language becomes Nothing. In VB, Nothing yields the parameter type's
    ''' default value: null for a class, a zero-initialised value for a structure.
    ''' </summary>
    Public Function MinAbandoned(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, Skill As Struct_Skill,
                                 lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(TimeStamp, conversationState, conversationType, Skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' This is the language counterpart of the overload above. Here Skill is Nothing and Language
    ''' passes through.
    ''' </summary>
    Public Function MinAbandoned(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, Language As Struct_Language,
                                 lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(TimeStamp, conversationState, conversationType, Nothing, Language, lower, upper)
    End Function
    ''' <summary>
    ''' The state is omitted and filled with ConversationState.Initialized. A call here therefore
    ''' reaches getMinAbandoned with exactly the arguments of the (TimeStamp, state, type, Skill,
    ''' ...) overload called with Initialized, so both share one cache key.
    ''' </summary>
    Public Function MinAbandoned(TimeStamp As TimeStamp, conversationType As ConversationType, Skill As Struct_Skill,
                                 lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(TimeStamp, ConversationState.Initialized, conversationType, Skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' This is the same as the previous overload with the language slot filled instead of the skill
    ''' slot.
    ''' </summary>
    Public Function MinAbandoned(TimeStamp As TimeStamp, conversationType As ConversationType, Language As Struct_Language,
                                 lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(TimeStamp, ConversationState.Initialized, conversationType, Nothing, Language, lower, upper)
    End Function
    ''' <summary>
    ''' The caller supplies everything except the state, which becomes
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MinAbandoned(TimeStamp As TimeStamp, conversationType As ConversationType, Skill As Struct_Skill, Language As Struct_Language,
                                 lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(TimeStamp, ConversationState.Initialized, conversationType, Skill, Language, lower, upper)
    End Function
    ''' <summary>
    ''' Both state and type take their defaults, Initialized and Undefined, so only timestamp,
    ''' skill, language and bounds narrow the query.
    ''' </summary>
    Public Function MinAbandoned(TimeStamp As TimeStamp, Skill As Struct_Skill, Language As Struct_Language,
                                 lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(TimeStamp, ConversationState.Initialized, ConversationType.Undefined, Skill, Language, lower, upper)
    End Function


    ''' <summary>
    ''' From here on the MinAbandoned overloads take no timestamp, and each passes Nothing in its
    ''' place. A timestamped and an untimestamped query are therefore distinct cache entries.
    ''' </summary>
    Public Function MinAbandoned(conversationState As ConversationState, conversationType As ConversationType, Skill As Struct_Skill, Language As Struct_Language,
                                 lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, conversationType, Skill, Language, lower, upper)
    End Function
    ''' <summary>
    ''' Only the state filter is set. For example, MinAbandoned(state, 0, 10) reaches
    ''' getMinAbandoned as (Nothing, state, Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function MinAbandoned(conversationState As ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only the type is given. The state still becomes Initialized rather than being left out,
    ''' because getMinAbandoned always receives all seven values.
    ''' </summary>
    Public Function MinAbandoned(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only skill and bounds are given. Overloads with the same arity are told apart by parameter
    ''' type, so the Struct_Skill argument selects this form over the Language one below.
    ''' </summary>
    Public Function MinAbandoned(Skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, Skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only language and bounds are given, with every other filter at its default.
    ''' </summary>
    Public Function MinAbandoned(Language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type are given; skill and language are Nothing.
    ''' </summary>
    Public Function MinAbandoned(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Here the type falls back to ConversationType.Undefined, not to the caller's value, since no
    ''' type parameter exists in this form.
    ''' </summary>
    Public Function MinAbandoned(conversationState As ConversationState, Skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, ConversationType.Undefined, Skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Same as the previous overload with language in place of skill.
    ''' </summary>
    Public Function MinAbandoned(conversationState As ConversationState, Language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Language, lower, upper)
    End Function
    ''' <summary>
    ''' State, skill and language are passed; only the type is defaulted.
    ''' </summary>
    Public Function MinAbandoned(conversationState As ConversationState, Skill As Struct_Skill, Language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, ConversationType.Undefined, Skill, Language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except timestamp and language are supplied.
    ''' </summary>
    Public Function MinAbandoned(conversationState As ConversationState, conversationType As ConversationType, Skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, conversationType, Skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' All filters except timestamp and skill are supplied.
    ''' </summary>
    Public Function MinAbandoned(conversationState As ConversationState, conversationType As ConversationType, Language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, conversationState, conversationType, Nothing, Language, lower, upper)
    End Function
    ''' <summary>
    ''' The state defaults to Initialized. This matches the (state, type, Skill) form above when
    ''' that form is called with Initialized.
    ''' </summary>
    Public Function MinAbandoned(conversationType As ConversationType, Skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, ConversationState.Initialized, conversationType, Skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' This is the language counterpart of the previous overload.
    ''' </summary>
    Public Function MinAbandoned(conversationType As ConversationType, Language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, ConversationState.Initialized, conversationType, Nothing, Language, lower, upper)
    End Function
    ''' <summary>
    ''' Only timestamp and state are defaulted.
    ''' </summary>
    Public Function MinAbandoned(conversationType As ConversationType, Skill As Struct_Skill, Language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, ConversationState.Initialized, conversationType, Skill, Language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language are the only caller filters. State and type take Initialized and
    ''' Undefined.
    ''' </summary>
    Public Function MinAbandoned(Skill As Struct_Skill, Language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinAbandoned(Nothing, ConversationState.Initialized, ConversationType.Undefined, Skill, Language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the smallest Abandoned(lower, upper) value among the statistics entries that
    ''' getResultData returns for the key built from all seven arguments. Results are memoised in
    ''' MinAbandonedResults, so getResultData and the histogram are consulted only on the first
    ''' request for a given key. For example, with three matching entries whose
    ''' OutcomeHistogram.Abandoned(2, 8) gives 4, 1 and 7, the result is 1, and it is stored under
    ''' the key that carries bounds 2 and 8. The method returns 0 when nothing matches and when any
    ''' exception occurs, so a caller cannot tell those cases from a real minimum of zero.
    ''' </summary>
    Private Function getMinAbandoned(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, Skill As Struct_Skill, Language As Struct_Language,
                                     lower As Integer, upper As Integer) As Integer
        Try
            Dim myResult As Integer
            ' The bounds are part of the key along with the five filters. The same filters queried
            ' with bounds 2..8 and 2..9 therefore occupy separate cache slots and are computed
            ' independently.
            Dim myCacheKey As CacheKeyWithBounds = New CacheKeyWithBounds(TimeStamp, conversationState, conversationType, Skill, Language, lower, upper)

            ' On a hit, TryGetValue writes the cached value into myResult and the method returns
            ' it without touching the statistics data. A stored value is returned unchanged for as
            ' long as its entry stays in MinAbandonedResults.
            If MinAbandonedResults.TryGetValue(myCacheKey, myResult) = False Then
                ' getResultData receives the composed key rather than the separate arguments, so
                ' the filter values the key holds drive what it returns.
                Dim result As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = getResultData(myCacheKey)
                ' Count here is the LINQ extension over IEnumerable, and Min below reads the same
                ' sequence again. An empty sequence is handled before Min is reached, because Min
                ' of a sequence of Integer throws on empty input.
                If result.Count > 0 Then
                    'evaluate results
                    myResult = result.Min(Function(e) e.Value.OutcomeHistogram.Abandoned(lower, upper))
                Else
                    ' When no entry matches, the result is 0, and that 0 is cached just like a
                    ' computed minimum.
                    myResult = 0
                End If
                ' The update delegate returns this call's own value. If another thread stored a
                ' result for the same key in the meantime, it is replaced by myResult rather than
                ' kept.
                MinAbandonedResults.AddOrUpdate(myCacheKey, myResult, Function(key, value)
                                                                          Return myResult
                                                                      End Function)
            End If
            ' This path returns both cache hits and freshly computed values.
            Return myResult
        Catch ex As Exception
            ' Every exception is logged through GeneralTrace and swallowed, whether it comes from
            ' key construction, data lookup, histogram evaluation or the cache. If it is raised
            ' before AddOrUpdate, nothing is cached, so a later call with the same arguments tries
            ' again.
            GeneralTrace.Trace.[Error](ex)
        End Try
        ' This line is reached only after the Catch. The error result is the same 0 that an empty
        ' match produces.
        Return 0
    End Function
#End Region


#Region "GET           Abandoned Rate"


    ''' <summary>
    ''' Get the percentage of Abandoned conversations for a given Group at a given time 
    ''' </summary>
    ''' <param name="TimeStamp"></param>
    ''' <param name="conversationState"></param>
    ''' <param name="Skill"></param>
    ''' <param name="Language"></param>
    ''' <returns></returns>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, Skill As Struct_Skill, Language As Struct_Language) As Double
        ' When the caller gives no bounds, the range is 0 to Integer.MaxValue. Every overload in
        ' this group without a bound parameter uses that range.
        Return getAbandonedRate(TimeStamp, conversationState, conversationType, Skill, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' With no arguments, every filter takes its default and the full bound range applies.
    ''' </summary>
    Public Function AbandonedRate() As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the timestamp narrows the query. The state becomes Initialized and the type Undefined.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The type, skill and language are left at their defaults.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getAbandonedRate(TimeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The state defaults to Initialized; the caller's type passes through.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The skill is the only filter besides the timestamp.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, Skill As Struct_Skill) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, ConversationType.Undefined, Skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Same as the skill form, with the language slot filled instead.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, Language As Struct_Language) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language are Nothing.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getAbandonedRate(TimeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Because this form takes no type, the type becomes ConversationType.Undefined.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, Skill As Struct_Skill) As Double
        Return getAbandonedRate(TimeStamp, conversationState, ConversationType.Undefined, Skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This is the language counterpart of the previous overload.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, Language As Struct_Language) As Double
        Return getAbandonedRate(TimeStamp, conversationState, ConversationType.Undefined, Nothing, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Everything except the type is supplied.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, Skill As Struct_Skill, Language As Struct_Language) As Double
        Return getAbandonedRate(TimeStamp, conversationState, ConversationType.Undefined, Skill, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the language is defaulted. The lower-case skill parameter is the same Struct_Skill slot
    ''' as in the other forms.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAbandonedRate(TimeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the skill is defaulted.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, Language As Struct_Language) As Double
        Return getAbandonedRate(TimeStamp, conversationState, conversationType, Nothing, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The state falls back to Initialized.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The state falls back to Initialized and skill to Nothing.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationType As ConversationType, Language As Struct_Language) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, conversationType, Nothing, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the state is defaulted.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, Language As Struct_Language) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, conversationType, skill, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type both take their defaults.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, Skill As Struct_Skill, Language As Struct_Language) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, ConversationType.Undefined, Skill, Language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' From here the no-bound overloads take no timestamp, and Nothing is passed in its place.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, conversationType As ConversationType, Skill As Struct_Skill, Language As Struct_Language) As Double
        Return getAbandonedRate(Nothing, conversationState, conversationType, Skill, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the state narrows the query. Compare AbandonedRate(upper) further down: an Integer
    ''' argument binds to the bound form rather than to this one.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState) As Double
        Return getAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the type narrows the query.
    ''' </summary>
    Public Function AbandonedRate(conversationType As ConversationType) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the skill narrows the query.
    ''' </summary>
    Public Function AbandonedRate(Skill As Struct_Skill) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the language narrows the query.
    ''' </summary>
    Public Function AbandonedRate(Language As Struct_Language) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type are given; the rest are default.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getAbandonedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The type becomes Undefined because this form has no type parameter.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, Skill As Struct_Skill) As Double
        Return getAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This is the language counterpart of the previous overload.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, Language As Struct_Language) As Double
        Return getAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only timestamp and type are defaulted.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, Skill As Struct_Skill, Language As Struct_Language) As Double
        Return getAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Skill, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only timestamp and language are defaulted.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAbandonedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only timestamp and skill are defaulted.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, conversationType As ConversationType, Language As Struct_Language) As Double
        Return getAbandonedRate(Nothing, conversationState, conversationType, Nothing, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The state becomes Initialized.
    ''' </summary>
    Public Function AbandonedRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The state becomes Initialized and the skill Nothing.
    ''' </summary>
    Public Function AbandonedRate(conversationType As ConversationType, Language As Struct_Language) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only timestamp and state are defaulted.
    ''' </summary>
    Public Function AbandonedRate(conversationType As ConversationType, skill As Struct_Skill, Language As Struct_Language) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type take their defaults.
    ''' </summary>
    Public Function AbandonedRate(Skill As Struct_Skill, Language As Struct_Language) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Skill, Language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here on the caller supplies only the upper bound, and lower is always fixed at 0. For
    ''' example, AbandonedRate(ts, state, type, skill, lang, 30) passes the range 0 to 30.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, Skill As Struct_Skill, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, conversationType, Skill, Language, 0, upper)
    End Function
    ''' <summary>
    ''' A single Integer argument resolves to this form, so AbandonedRate(5) means every filter at
    ''' its default with bounds 0 to 5.
    ''' </summary>
    Public Function AbandonedRate(upper As Integer) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The timestamp and upper bound are given; the rest is default.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The type, skill and language are at their defaults.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The state becomes Initialized.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The skill and the upper bound are the only filters after the timestamp.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, Skill As Struct_Skill, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, ConversationType.Undefined, Skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Same as the skill form, with language instead.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language are Nothing.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The type becomes Undefined.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, Skill As Struct_Skill, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, ConversationType.Undefined, Skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' This is the language counterpart of the previous overload.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, ConversationType.Undefined, Nothing, Language, 0, upper)
    End Function
    ''' <summary>
    ''' Only the type is defaulted.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, Skill As Struct_Skill, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, ConversationType.Undefined, Skill, Language, 0, upper)
    End Function
    ''' <summary>
    ''' Only the language is defaulted.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Only the skill is defaulted.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, conversationType, Nothing, Language, 0, upper)
    End Function
    ''' <summary>
    ''' The state becomes Initialized.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The state becomes Initialized and the skill Nothing.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationType As ConversationType, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, conversationType, Nothing, Language, 0, upper)
    End Function
    ''' <summary>
    ''' Only the state is defaulted.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, conversationType, skill, Language, 0, upper)
    End Function
    ''' <summary>
    ''' State and type take their defaults.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, Skill As Struct_Skill, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, ConversationType.Undefined, Skill, Language, 0, upper)
    End Function
    ''' <summary>
    ''' From here the upper-only overloads take no timestamp, and Nothing is passed in its place.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, conversationType As ConversationType, Skill As Struct_Skill, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(Nothing, conversationState, conversationType, Skill, Language, 0, upper)
    End Function
    ''' <summary>
    ''' Only state and upper are given.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, upper As Integer) As Double
        Return getAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Only type and upper are given.
    ''' </summary>
    Public Function AbandonedRate(conversationType As ConversationType, upper As Integer) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Only skill and upper are given.
    ''' </summary>
    Public Function AbandonedRate(Skill As Struct_Skill, upper As Integer) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Only language and upper are given.
    ''' </summary>
    Public Function AbandonedRate(Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Language, 0, upper)
    End Function
    ''' <summary>
    ''' State and type are given.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAbandonedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The type becomes Undefined.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, Skill As Struct_Skill, upper As Integer) As Double
        Return getAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The type becomes Undefined and the skill Nothing.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Language, 0, upper)
    End Function
    ''' <summary>
    ''' Only timestamp and type are defaulted.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, Skill As Struct_Skill, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Skill, Language, 0, upper)
    End Function
    ''' <summary>
    ''' Only timestamp and language are defaulted.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, conversationType As ConversationType, Skill As Struct_Skill, upper As Integer) As Double
        Return getAbandonedRate(Nothing, conversationState, conversationType, Skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Only timestamp and skill are defaulted.
    ''' </summary>
    Public Function AbandonedRate(conversationState As ConversationState, conversationType As ConversationType, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(Nothing, conversationState, conversationType, Nothing, Language, 0, upper)
    End Function
    ''' <summary>
    ''' The state becomes Initialized.
    ''' </summary>
    Public Function AbandonedRate(conversationType As ConversationType, Skill As Struct_Skill, upper As Integer) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The state becomes Initialized and the skill Nothing.
    ''' </summary>
    Public Function AbandonedRate(conversationType As ConversationType, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Language, 0, upper)
    End Function
    ''' <summary>
    ''' Only timestamp and state are defaulted.
    ''' </summary>
    Public Function AbandonedRate(conversationType As ConversationType, Skill As Struct_Skill, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Skill, Language, 0, upper)
    End Function
    ''' <summary>
    ''' State and type take their defaults.
    ''' </summary>
    Public Function AbandonedRate(Skill As Struct_Skill, Language As Struct_Language, upper As Integer) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Skill, Language, 0, upper)
    End Function
    ''' <summary>
    ''' This form passes all seven values through unchanged, including a caller-chosen lower bound.
    ''' Every other AbandonedRate overload fixes at least one of those values.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, Skill As Struct_Skill, Language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, conversationType, Skill, Language, lower, upper)
    End Function
    ''' <summary>
    ''' Two Integer arguments bind here as lower and upper, with every filter at its default.
    ''' AbandonedRate(3, 9) therefore uses bounds 3 to 9.
    ''' </summary>
    Public Function AbandonedRate(lower As Integer, upper As Integer) As Double
        Return getAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The timestamp is given along with both bounds.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The type, skill and language are at their defaults.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The state becomes Initialized.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The state becomes Initialized and the type Undefined.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, Skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, ConversationType.Undefined, Skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Same as the skill form, with language instead.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, Language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language are Nothing.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The type becomes Undefined and the language Nothing.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, Skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, ConversationType.Undefined, Skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The type becomes Undefined and the skill Nothing.
    ''' </summary>
    Public Function AbandonedRate(TimeStamp As TimeStamp, conversationState As ConversationState, Language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAbandonedRate(TimeStamp, conversationState, ConversationType.Undefined, Nothing, Language, lower, upper)
    End Function
#End Region

End Class
