' Computes connected-rate figures from conversation statistics. The results can be filtered by
' time stamp, conversation state, conversation type, skill and language, and limited to a range of
' histogram bounds. Each public overload fills in the filters it leaves out with fixed defaults
' and forwards to one private worker per statistic. The defaults are no time stamp, the
' Initialized state, the Undefined type, no skill and no language; average overloads without
' bounds use the range 0 to Integer.MaxValue. The minimum worker builds a cache key that includes
' the bounds and reuses any value already stored in MinConnectedRateResults. Otherwise it derives
' the value from the entries that getResultData returns for that key and stores it. Defaults are
' substituted before the key is built, so leaving out a minimum filter and passing its default
' value explicitly share one cached result.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Class RealtimeConversationStatistics

#Region "Conversation Stats Functions: MinConnectedRate"

    ''' <summary>
    ''' Filters by time stamp, type and skill, passes the state as Initialized and the language as
    ''' Nothing. The lower and upper bounds reach the worker unchanged and become part of its cache
    ''' key, so every distinct lower/upper pair is computed and cached on its own.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Same as the skill variant above, but the language fills the slot and the skill is passed as
    ''' Nothing. Because the key holds both slots, a skill-only query and a language-only query with
    ''' the same other arguments never share a cached value.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The fullest time-stamped minimum query: every filter except the state is supplied, and the
    ''' state is pinned to Initialized. Calling the all-arguments state overload below with
    ''' Initialized and Nothing for the time stamp gives a different key, because the time stamp
    ''' differs.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Passes ConversationType.Undefined in place of a type, so it builds the same key as the
    ''' previous overload called with ConversationType.Undefined explicitly.
    ''' </summary>
    Public Function MinConnectedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The only minimum overload that takes an explicit state together with type, skill and
    ''' language. Its time stamp is always Nothing, so none of the overloads below can select a time
    ''' slice.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Only the state and bounds vary here. Passing GeneralEnums.ConversationState.Initialized
    ''' gives the same key as the bounds-only type or skill overloads that leave every other filter
    ''' at its default.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type-only minimum query with the state defaulted to Initialized. Called with
    ''' ConversationType.Undefined, it produces exactly the key of the skill overload below called
    ''' with Nothing, so both return the same cached value.
    ''' </summary>
    Public Function MinConnectedRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill-only minimum query; every other filter takes its default, and the time stamp is
    ''' Nothing.
    ''' </summary>
    Public Function MinConnectedRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language-only counterpart of the skill overload above, with the skill slot left as Nothing.
    ''' </summary>
    Public Function MinConnectedRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type both vary; skill and language are Nothing, and there is no time stamp.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State plus skill, with the type left as Undefined and the language as Nothing.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State plus language, with the type left as Undefined and the skill as Nothing.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As GeneralEnums.ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, skill and language; only the type falls back to Undefined, and the time stamp to
    ''' Nothing.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and skill; the language is Nothing. The next overload mirrors this one with the
    ''' language in place of the skill.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and language; the skill is Nothing.
    ''' </summary>
    Public Function MinConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type plus skill with the default Initialized state. Passing Initialized to the state, type
    ''' and skill overload above yields the same key.
    ''' </summary>
    Public Function MinConnectedRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type plus language with the default Initialized state and the skill left as Nothing.
    ''' </summary>
    Public Function MinConnectedRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language without a state; equivalent to the state-taking four-filter
    ''' overload called with Initialized.
    ''' </summary>
    Public Function MinConnectedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language only; the type is Undefined, the state Initialized and the time stamp
    ''' Nothing.
    ''' </summary>
    Public Function MinConnectedRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMinConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function


    ''' <summary>
    ''' Shared worker behind every minimum overload. Each result is memoised per full argument set
    ''' in MinConnectedRateResults, and any failure is turned into a zero result.
    ''' </summary>
    Private Function getMinConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Try
            Dim result As Double
            ' The bounds go into the key alongside the filters, so a result cached for one
            ' histogram range is never returned for another. getResultData receives this same key,
            ' so key and data selection always agree.
            Dim key = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a cache hit the stored value is returned without touching the statistics again. A
            ' zero cached earlier for empty data is also a hit, so it stays zero for this key
            ' until the entry is replaced.
            If Not MinConnectedRateResults.TryGetValue(key, result) Then
                ' The data for the current filters is fetched only when the cache misses. Each
                ' element is a key/value pair whose value exposes an OutcomeHistogram.
                Dim hitlist = getResultData(key)

                ' Enumerable.Min throws on an empty sequence, and the divisor below would be zero.
                ' This guard is what keeps an empty selection from turning into the catch-path
                ' zero.
                If hitlist.Count() > 0 Then
                    ' For each entry, takes the Connected count of its histogram between lower and
                    ' upper and keeps the smallest. That minimum is then divided by the entry
                    ' count times StatisticsConfiguration.EntryWidth. The slash always gives a
                    ' Double in Visual Basic, so integer counts are not truncated. Example: with
                    ' counts 10, 6, 8 and 12 and an EntryWidth of 60, the result is 6 / (4 * 60) =
                    ' 0.025.
                    result = hitlist.Min(Function(kvp)
                                             Return kvp.Value.OutcomeHistogram.Connected(lower, upper)
                                         End Function) / (hitlist.Count() * StatisticsConfiguration.EntryWidth)
                Else
                    ' No matching entries gives a rate of zero rather than an error. This zero is
                    ' written to the cache like any computed value.
                    result = 0
                End If
                ' The update delegate ignores the value already stored. If two threads miss on the
                ' same key at once, the later write wins, and each caller still returns the value
                ' it computed itself.
                MinConnectedRateResults.AddOrUpdate(key, result, Function(x, y) result)
            End If
            ' Reached for both cache hits and fresh results; either way the value returned is the
            ' one now associated with this key.
            Return result
        Catch ex As Exception
            ' Any exception from building the key, fetching the data, reading the histograms or
            ' writing the cache is logged and not rethrown to the caller.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Only reached after an exception, so a failed lookup reads as 0, the same as empty data.
        ' If the failure happened before AddOrUpdate, nothing is cached and the next call
        ' recomputes.
        Return 0
    End Function

#End Region

#Region "Conversation Stats Functions: AverageConnectedRate"
    ''' <summary>
    ''' Full filter set without bounds, so the range is 0 to Integer.MaxValue. This makes it
    ''' equivalent to the seven-argument overload further down called with those bounds.
    ''' getAverageConnectedRate and GetAverageConnectedRate name the same method, since Visual Basic
    ''' identifiers ignore case.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getAverageConnectedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No filters at all: no time stamp, Initialized state, Undefined type, no skill, no language
    ''' and the widest bound range.
    ''' </summary>
    Public Function AverageConnectedRate() As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp only; every other filter takes its default value, and the bounds span 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and state. The next two overloads keep the same shape but take the type or the
    ''' skill instead of the state.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp plus type, with the state fixed at Initialized.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp plus skill, with the type Undefined and the language Nothing.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp plus language, with the skill left as Nothing.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and type; skill and language are both Nothing.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and skill; the type stays Undefined.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and language; the type stays Undefined and the skill Nothing.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill and language; only the type is defaulted.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and skill; only the language is defaulted.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and language; only the skill is defaulted.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, type and skill with the state fixed at Initialized. Calling the time stamp,
    ''' state, type and skill overload with Initialized passes the same arguments.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, type and language with the state fixed at Initialized.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every filter but the state, which is fixed at Initialized.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language; type and state are defaulted.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Full filter set without a time stamp. From here to the next bound-taking group, every
    ''' overload passes Nothing as the time stamp.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State only, over the whole bound range.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type only; passing ConversationType.Undefined makes it identical to the parameterless
    ''' overload.
    ''' </summary>
    Public Function AverageConnectedRate(conversationType As ConversationType) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill only; passing Nothing makes it identical to the parameterless overload.
    ''' </summary>
    Public Function AverageConnectedRate(skill As Struct_Skill) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Language only; passing Nothing makes it identical to the parameterless overload.
    ''' </summary>
    Public Function AverageConnectedRate(language As Struct_Language) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type, with skill and language Nothing.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and skill, with the type Undefined.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and language, with the type Undefined.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, language As Struct_Language) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, skill and language; only the type is defaulted.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and skill; only the language is defaulted.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and language; only the skill is defaulted.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and skill with the default Initialized state.
    ''' </summary>
    Public Function AverageConnectedRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and language with the default Initialized state.
    ''' </summary>
    Public Function AverageConnectedRate(conversationType As ConversationType, language As Struct_Language) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type, skill and language with the default Initialized state.
    ''' </summary>
    Public Function AverageConnectedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language only; this closes the group that always uses the full 0 to
    ''' Integer.MaxValue range.
    ''' </summary>
    Public Function AverageConnectedRate(skill As Struct_Skill, language As Struct_Language) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Starts the upper-bound-only group: each overload here fixes the lower bound at 0 and passes
    ''' the caller's upper bound unchanged. This one supplies every filter.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageConnectedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Only an upper bound; all filters take their defaults. This differs from the parameterless
    ''' overload only when upper is not Integer.MaxValue.
    ''' </summary>
    Public Function AverageConnectedRate(upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp plus upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, language and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, language and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill, language and upper bound; the type is Undefined.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type, skill and upper bound; the language is Nothing.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type, language and upper bound; the skill is Nothing.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, skill and upper bound, with the state fixed at Initialized.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, language and upper bound, with the state fixed at Initialized.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, skill, language and upper bound, with the state fixed at Initialized.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill, language and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Full filter set without a time stamp, lower bound 0 and a caller-supplied upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State and upper bound, with no time stamp.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(conversationType As ConversationType, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(skill As Struct_Skill, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, type and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State, language and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill, language and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, type, skill and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State, type, language and upper bound.
    ''' </summary>
    Public Function AverageConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type, skill and upper bound with the Initialized state.
    ''' </summary>
    Public Function AverageConnectedRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type, language and upper bound with the Initialized state.
    ''' </summary>
    Public Function AverageConnectedRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type, skill, language and upper bound with the Initialized state.
    ''' </summary>
    Public Function AverageConnectedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill, language and upper bound; this ends the group with the lower bound fixed at 0.
    ''' </summary>
    Public Function AverageConnectedRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Starts the group where the caller sets both bounds. This overload passes all seven arguments
    ''' through unchanged, so every other average overload reduces to a call with this shape.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Both bounds with every filter defaulted. Calling it with 0 and Integer.MaxValue matches the
    ''' parameterless overload.
    ''' </summary>
    Public Function AverageConnectedRate(lower As Integer, upper As Integer) As Double
        Return GetAverageConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and both bounds.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and both bounds.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type and both bounds, with the state fixed at Initialized.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and both bounds.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, language and both bounds.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and both bounds; skill and language are Nothing.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill and both bounds; the type is Undefined.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, language and both bounds; the type is Undefined and the skill Nothing.
    ''' </summary>
    Public Function AverageConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return GetAverageConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
#End Region

End Class
