' Computes the smallest transferred count across the result entries that match a filter, and
' forwards transfer-rate queries to getTransferredRate. The filter is made of a time stamp,
' conversation state, conversation type, skill, language and a lower/upper bound pair. Every
' MinTransferred overload fills each filter it does not take with a fixed default (Nothing time
' stamp, ConversationState.Initialized, ConversationType.Undefined, Nothing skill or language,
' lower 0) and calls getMinTransferred, so equal argument sets reached through different overloads
' produce the same cache key. getMinTransferred checks MinTransferredResults first. Only on a miss
' does it ask getResultData for entries, take the minimum of their OutcomeHistogram.Transferred
' over the bounds, and store the result. The TransferredRate overloads apply the same defaults,
' always pass 0 as the lower bound, and pass Integer.MaxValue as the upper bound unless one is
' supplied.
Imports System.Collections.Concurrent
Imports VellaTo.CallStatistics
Imports VellaTo.Communications.GeneralAddressDefinitions
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.CallHistoryServerData
Imports ProtoBuf
Imports wellevex.Serializer

Partial Public Class RealtimeConversationStatistics

#Region "List functions"

#Region "Minimum functions"

    ''' <summary>
    ''' Upper-only variants run from here to the overload taking skill and language. Lower is fixed
    ''' at 0, so MinTransferred(ts, state, type, 10) is keyed and computed exactly as
    ''' getMinTransferred(ts, state, type, Nothing, Nothing, 0, 10). Skill and language are not
    ''' parameters here, so both go through as Nothing.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Giving a skill without a conversation type puts ConversationType.Undefined in the type slot,
    ''' the same value every type-less overload uses. This call therefore shares one cache entry
    ''' with the full seven-argument overload called with Undefined, a Nothing language and lower 0.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The mirror of the skill overload above, with language in the language slot and Nothing for
    ''' skill. A skill and a language are never interchangeable in the key even when both carry
    ''' similar content, because they occupy different positions.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With language passed as Nothing, this produces the same key as the state-plus-skill overload
    ''' above, since both end up with Nothing in the language slot and reuse the same cached
    ''' minimum.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The conversation type is forwarded as given. Passing ConversationType.Undefined here makes
    ''' the call identical to the state-plus-skill overload without a type.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same shape as the previous overload with language in place of skill. Skill goes through as
    ''' Nothing and lower as 0.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads without a conversation state parameter substitute ConversationState.Initialized. A
    ''' caller that asks for Initialized explicitly and one that omits the state therefore share
    ''' both the computation and the cache entry.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and language are given. The state defaults to Initialized and skill to
    ''' Nothing before reaching the shared worker.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only the conversation state is defaulted here. For example, MinTransferred(ts, type, skill,
    ''' lang, 10) keys the same as MinTransferred(ts, ConversationState.Initialized, type, skill,
    ''' lang, 0, 10).
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Both the state and the type take their defaults (Initialized and Undefined), while the time
    ''' stamp, skill, language and upper bound are passed on.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Omitting the time stamp passes Nothing, which becomes part of the cache key like any other
    ''' value. This overload is the seven-argument form with timeStamp Nothing and lower 0.
    ''' </summary>
    Public Function MinTransferred(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The short forms begin here. Each names one or two filters plus upper, and every other slot
    ''' takes its default. For example, MinTransferred(ConversationState.Initialized, 10) builds the
    ''' same key as MinTransferred(0, 10) further down.
    ''' </summary>
    Public Function MinTransferred(conversationState As ConversationState, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A type-only query. The state still goes in as Initialized, so this is distinct from any key
    ''' that carries a different state with the same type.
    ''' </summary>
    Public Function MinTransferred(conversationType As ConversationType, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' MinTransferred(skill, 10) becomes getMinTransferred(Nothing, Initialized, Undefined, skill,
    ''' Nothing, 0, 10). The full overload called with those seven values reads the same cache
    ''' entry.
    ''' </summary>
    Public Function MinTransferred(skill As Struct_Skill, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A language-only query with every other slot defaulted and lower 0.
    ''' </summary>
    Public Function MinTransferred(language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type without a time stamp. Skill, language and the lower bound take Nothing,
    ''' Nothing and 0.
    ''' </summary>
    Public Function MinTransferred(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and skill without a time stamp or type. This is the time-stamp-free twin of the
    ''' state-plus-skill overload near the top.
    ''' </summary>
    Public Function MinTransferred(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinTransferred(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language given. The type is Undefined and the time stamp Nothing.
    ''' </summary>
    Public Function MinTransferred(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only language is defaulted among the filters. Passing a Nothing skill here yields the same
    ''' key as the state-plus-type overload above.
    ''' </summary>
    Public Function MinTransferred(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinTransferred(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill without a state. The state goes in as Initialized, matching every other
    ''' state-less overload.
    ''' </summary>
    Public Function MinTransferred(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinTransferred(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language given. Only the time stamp (Nothing), the state (Initialized) and
    ''' the lower bound (0) are filled in.
    ''' </summary>
    Public Function MinTransferred(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last upper-only form. From the next overload on, callers give lower explicitly
    ''' and it is forwarded unchanged.
    ''' </summary>
    Public Function MinTransferred(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The full form forwards every argument as given, so it can reproduce any other overload's
    ''' call. Passing Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing,
    ''' Nothing, 0, 10 yields the same key as MinTransferred(0, 10) just below.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Bounds only, with all filters defaulted. MinTransferred(0, 10) and MinTransferred(5, 10) are
    ''' cached separately because lower is part of CacheKeyWithBounds, and both bounds are also
    ''' handed to each histogram's Transferred.
    ''' </summary>
    Public Function MinTransferred(lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus bounds. The state, type, skill and language take their defaults.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The time stamp and state are forwarded with explicit bounds. The type goes in as Undefined
    ''' and the skill and language as Nothing.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A skill with explicit bounds and a time stamp. Changing only upper, say from 10 to 20,
    ''' creates a second cache entry instead of reusing the first.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and type with both bounds. Skill and language travel as Nothing.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the type is defaulted, to Undefined. The remaining six arguments pass straight through.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Language is the single defaulted filter here. It becomes Nothing, so this matches the full
    ''' overload called with a Nothing language.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State-less form with a skill. The state is forced to Initialized and language to Nothing,
    ''' while both bounds are kept.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the state is defaulted. This is the bounded counterpart of the upper-only overload with
    ''' the same filters.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with a time stamp and both bounds. The state and type take Initialized
    ''' and Undefined.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The time-stamp-free forms with explicit bounds follow. Each sends Nothing as the time stamp
    ''' and otherwise mirrors the time-stamped overload of the same shape above.
    ''' </summary>
    Public Function MinTransferred(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' A state with bounds only. MinTransferred(ConversationState.Initialized, 0, 10) produces the
    ''' same key as MinTransferred(0, 10).
    ''' </summary>
    Public Function MinTransferred(conversationState As ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A type with bounds. The state is Initialized, so a caller wanting a type under another state
    ''' needs one of the overloads that take a state.
    ''' </summary>
    Public Function MinTransferred(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferred(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferred(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type with bounds. Skill and language are Nothing and the time stamp is Nothing.
    ''' </summary>
    Public Function MinTransferred(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferred(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferred(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with bounds. The type is Undefined and the time stamp is Nothing.
    ''' </summary>
    Public Function MinTransferred(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill with bounds. Language is the only filter left at its default.
    ''' </summary>
    Public Function MinTransferred(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferred(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill with bounds. The state is Initialized and language is Nothing.
    ''' </summary>
    Public Function MinTransferred(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferred(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language with bounds. Only the time stamp and state are defaulted.
    ''' </summary>
    Public Function MinTransferred(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the last MinTransferred form: skill and language with explicit bounds, state
    ''' Initialized, type Undefined and no time stamp.
    ''' </summary>
    Public Function MinTransferred(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinTransferred(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

    ''' <summary>
    ''' Shared worker behind every MinTransferred overload. It memoises results by the seven inputs
    ''' combined into one CacheKeyWithBounds. A hit returns the stored Integer without calling
    ''' getResultData again. A miss computes, stores and returns. Any exception thrown while
    ''' building the key, reading the data, taking the minimum or storing it is traced, and the
    ''' method then returns 0.
    ''' </summary>
    Private Function getMinTransferred(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Try
            ' Declared without a value so TryGetValue can fill it on a hit. On a miss it is
            ' assigned on one of the two branches below before being stored.
            Dim res As Integer
            ' Every argument, bounds included, goes into the key. Two calls that differ only in
            ' upper, say 10 versus 20, therefore get separate cache entries and separate
            ' getResultData lookups.
            Dim Cache_key = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit res already holds the cached minimum and the whole block is skipped. A
            ' stored value is returned as it was stored, and the entries are not read again for
            ' that key.
            If Not MinTransferredResults.TryGetValue(Cache_key, res) Then
                ' The same key, bounds and all, is what getResultData receives to select entries.
                ' Each element is then used through its Value, which must expose OutcomeHistogram.
                Dim AllResults = getResultData(Cache_key)

                ' Enumerable.Min throws on an empty sequence of numbers, so the empty case is
                ' handled here before calling it rather than falling into the Catch.
                If AllResults.Count > 0 Then
                    ' Each entry's histogram is asked for its transferred count within lower and
                    ' upper, and the smallest wins. For three entries returning 4, 2 and 7, res
                    ' becomes 2.
                    res = AllResults.Min(Function(x) x.Value.OutcomeHistogram.Transferred(lower, upper))
                Else
                    ' No matching entries gives 0. That 0 is cached like any computed value, so
                    ' later calls with the same key return 0 without looking at the data again.
                    res = 0
                End If
                ' Stores the result under the key. If another caller stored the same key between
                ' the miss and this line, the update function replaces that value with this call's
                ' res, so the last writer's value is kept.
                MinTransferredResults.AddOrUpdate(Cache_key, res, Function(k, val) res)
            End If
            ' Reached on both a hit and a miss, so both paths return through the same variable.
            Return res
        Catch ex As Exception
            ' Failures are logged through GeneralTrace and not rethrown. An exception before the
            ' store leaves the key uncached, so the next call with the same key computes again.
            GeneralTrace.Trace.[Error](ex)
        End Try
        ' Nothing for an Integer is 0. A caller therefore sees the same 0 for a failure, for an
        ' empty result set and for a true minimum of zero.
        Return Nothing
    End Function

    ''' <summary>
    ''' The TransferredRate overloads use the same defaults as MinTransferred (Nothing time stamp,
    ''' Initialized state, Undefined type, Nothing skill and language) but never expose a lower
    ''' bound; it is always 0. Without an upper parameter the upper bound is Integer.MaxValue, the
    ''' largest value an Integer can hold.
    ''' </summary>
    Public Function TransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTransferredRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No arguments: every filter is defaulted and the bounds are 0 and Integer.MaxValue. The same
    ''' defaults apply wherever a parameter is absent below.
    ''' </summary>
    Public Function TransferredRate() As Double
        Return getTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp only. With no upper parameter, the upper bound passed is Integer.MaxValue.
    ''' </summary>
    Public Function TransferredRate(timeStamp As TimeStamp) As Double
        Return getTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and state. The type is Undefined and the skill and language are Nothing, as in
    ''' the matching MinTransferred overload.
    ''' </summary>
    Public Function TransferredRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getTransferredRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and type. Skill and language go through as Nothing.
    ''' </summary>
    Public Function TransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getTransferredRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
        Return getTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getTransferredRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getTransferredRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State-less time-stamped forms start here. The state passed is Initialized.
    ''' </summary>
    Public Function TransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getTransferredRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getTransferredRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTransferredRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here the time stamp is omitted and passed as Nothing, still with bounds 0 and
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function TransferredRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTransferredRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State only. TransferredRate(ConversationState.Initialized) makes the same getTransferredRate
    ''' call as TransferredRate().
    ''' </summary>
    Public Function TransferredRate(conversationState As ConversationState) As Double
        Return getTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(conversationType As ConversationType) As Double
        Return getTransferredRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(skill As Struct_Skill) As Double
        Return getTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(language As Struct_Language) As Double
        Return getTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type without a time stamp. Skill and language are Nothing.
    ''' </summary>
    Public Function TransferredRate(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getTransferredRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(conversationState As ConversationState, language As Struct_Language) As Double
        Return getTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getTransferredRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getTransferredRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill with the state defaulted to Initialized and no time stamp.
    ''' </summary>
    Public Function TransferredRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getTransferredRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(conversationType As ConversationType, language As Struct_Language) As Double
        Return getTransferredRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function TransferredRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getTransferredRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the last overload using the Integer.MaxValue upper bound: skill and language only.
    ''' </summary>
    Public Function TransferredRate(skill As Struct_Skill, language As Struct_Language) As Double
        Return getTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads taking upper start here. They pass 0 as lower and the caller's upper instead
    ''' of Integer.MaxValue. TransferredRate(ts, state, type, skill, language, Integer.MaxValue)
    ''' therefore makes exactly the same call as the first five-argument overload.
    ''' </summary>
    Public Function TransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' TransferredRate(upper) alone defaults every filter. TransferredRate(Integer.MaxValue) is the
    ''' same call as TransferredRate().
    ''' </summary>
    Public Function TransferredRate(upper As Integer) As Double
        Return getTransferredRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp with an upper bound. All filters other than the time stamp take their defaults.
    ''' </summary>
    Public Function TransferredRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and type with an upper bound. The state is Initialized.
    ''' </summary>
    Public Function TransferredRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getTransferredRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return getTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function TransferredRate(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return getTransferredRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and type with an upper bound. Skill and language are Nothing.
    ''' </summary>
    Public Function TransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last form taking upper: time stamp, state and skill, with type Undefined,
    ''' language Nothing and lower 0.
    ''' </summary>
    Public Function TransferredRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

#End Region


End Class
