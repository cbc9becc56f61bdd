' Answers queries for the largest and smallest count of unhandled outcomes across the result
' entries chosen by five filters: timestamp, conversation state, conversation type, skill and
' language. Each entry's outcome histogram counts its unhandled outcomes between a lower and an
' upper bound. Every public overload fills in the filters it omits with fixed values and forwards
' to one private worker. Those values are Nothing for timestamp, skill and language, Initialized
' for state, Undefined for type, and 0 for the lower bound. The maximum worker memoizes each
' answer in MaxUnhandledResults, keyed by all seven arguments together, so a repeated query skips
' getResultData. Every MaxUnhandled overload requires an upper bound, while MinUnhandled overloads
' may omit it, in which case Integer.MaxValue is passed.
Partial Public Class RealtimeConversationStatistics

#Region "Maximum"

#Region "Unhandled Maximum"

    ''' <summary>
    ''' Upper-bound-only overloads begin here, and each of them passes 0 as the lower bound. For
    ''' example, MaxUnhandled(state, type, language, 10) becomes getMaxUnhandled(Nothing, state,
    ''' type, Nothing, language, 0, 10). This is the only overload in this upper-only group that
    ''' lets the caller choose the conversation state; the next four always pass Initialized.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Fixes the state at Initialized, the language at Nothing and the lower bound at 0. The key it
    ''' builds therefore differs from a call that also names a language, even when the type and
    ''' skill match, and the two are cached separately.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This is the language counterpart of the overload above: skill goes as Nothing, state as
    ''' Initialized and the lower bound as 0, so only type, language and upper vary between calls.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Supplies type, skill and language together with only an upper bound. It is equivalent to the
    ''' full overload below called with a Nothing timestamp, Initialized state and a lower bound of
    ''' 0.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Has no type parameter, so ConversationType.Undefined is sent. A call naming a type other
    ''' than Undefined produces a different cache key and is looked up separately.
    ''' </summary>
    Public Function MaxUnhandled(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Full form: all seven values are forwarded unchanged. Every other MaxUnhandled overload gives
    ''' the same result as calling this one with its omitted arguments replaced by Nothing,
    ''' Initialized, Undefined or 0.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Bounds only. Timestamp, skill and language go as Nothing, state as Initialized and type as
    ''' Undefined, so the answer comes from whatever getResultData returns for that default filter
    ''' set.
    ''' </summary>
    Public Function MaxUnhandled(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Adds a timestamp to the bounds-only query; the other four filters keep their default values.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads from here down to the full-minus-type variant keep the caller's timestamp and
    ''' vary which filters are supplied. Each filter that is left out is replaced by its fixed
    ''' default. This one sets the state and leaves type at Undefined.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp with a conversation type. The state falls back to Initialized, so asking for
    ''' another state requires one of the overloads that take it.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp with a skill; language stays Nothing, and type and state take their defaults.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp with a language; skill stays Nothing, and type and state take their defaults.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state and type; skill and language both go as Nothing.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state and skill; type is Undefined and language Nothing.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state and language; type is Undefined and skill Nothing.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Everything except the conversation type, which is sent as Undefined.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Everything except the language, which is sent as Nothing.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Everything except the skill, which is sent as Nothing.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type and skill; state is Initialized and language Nothing.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type and language; state is Initialized and skill Nothing.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Everything except the state, which is sent as Initialized.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, skill and language; state and type take their defaults.
    ''' </summary>
    Public Function MaxUnhandled(ByVal timeStamp As TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The remaining MaxUnhandled overloads repeat the combinations above with the timestamp passed
    ''' as Nothing. This one supplies every other filter plus both bounds.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State with both bounds; type, skill and language take their defaults.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type with both bounds. Because ConversationType is a distinct type from Integer, this
    ''' overload is chosen only when the first argument is typed as the enum.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill with both bounds; the other filters take their defaults.
    ''' </summary>
    Public Function MaxUnhandled(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language with both bounds; the other filters take their defaults.
    ''' </summary>
    Public Function MaxUnhandled(ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type with bounds; skill and language go as Nothing.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and skill with bounds; type is Undefined.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and language with bounds; type is Undefined.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with bounds; type is Undefined.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill with bounds; language goes as Nothing.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and language with bounds; skill goes as Nothing.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill with bounds; state is Initialized. It differs from the upper-only overload at
    ''' the top only in letting the caller set the lower bound.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type and language with bounds; state is Initialized.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language with bounds; state is Initialized.
    ''' </summary>
    Public Function MaxUnhandled(ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Last MaxUnhandled overload: skill and language with bounds, plus the default timestamp,
    ''' state and type.
    ''' </summary>
    Public Function MaxUnhandled(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker for every MaxUnhandled overload. It first looks up the seven-part key in
    ''' MaxUnhandledResults. On a miss it asks getResultData for the matching entries and takes the
    ''' highest Unhandled(lower, upper) count among them, using 0 when no entries match. It stores
    ''' that value under the key and returns it. A failure is traced and reported as 0 without being
    ''' stored.
    ''' </summary>
    Private Function getMaxUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Try
            Dim result As Integer
            ' The bounds are part of the key together with the five filters. So MaxUnhandled(0,
            ' 10) and MaxUnhandled(0, 20) are cached and computed separately, even though they
            ' select the same entries.
            Dim currentCacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit, TryGetValue has already written the stored value into result, and the
            ' method returns it without calling getResultData or reading any histogram.
            If Not MaxUnhandledResults.TryGetValue(currentCacheKey, result) Then
                ' The whole key, bounds included, is handed to getResultData, so the entry
                ' selection and the cache entry always describe the same query.
                Dim results = getResultData(currentCacheKey)
                ' Enumerable.Max throws on an empty sequence, so the count is checked before
                ' aggregating.
                If (results.Count > 0) Then
                    ' Each entry contributes the Unhandled count its histogram reports for the
                    ' given bounds, and the largest one wins. For example, with three entries
                    ' whose Unhandled(0, 10) values are 4, 7 and 2, result is 7.
                    result = results.Max(Function(kvp) kvp.Value.OutcomeHistogram.Unhandled(lower, upper))
                Else
                    ' With no matching entries the answer is 0, and it is cached like any other
                    ' value. Later calls with the same key return 0 without consulting
                    ' getResultData again, because nothing in this method removes or refreshes
                    ' entries.
                    result = 0
                End If
                ' The update function ignores the value already stored and returns the one just
                ' computed. If two calls miss on the same key at the same time, both compute a
                ' value and the later write is the one kept.
                MaxUnhandledResults.AddOrUpdate(currentCacheKey, result, Function(k, v) result)
            End If
            ' A cached or freshly computed value leaves here; only the exception path reaches the
            ' final Return.
            Return result
        Catch ex As Exception
            ' If getResultData, a histogram or Max throws, AddOrUpdate is never reached. Nothing
            ' is cached, so the next call with the same key tries again.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' A failure therefore returns 0, the same value as an empty selection or a real maximum of
        ' zero, so callers cannot tell these cases apart from the return value alone.
        Return 0
    End Function

#End Region

#End Region

#Region "Minimum"

#Region "Unhandled Minimum"

    ''' <summary>
    ''' Minimum family without an upper bound: every overload up to the first upper-bound variant
    ''' passes 0 and Integer.MaxValue, the widest bounds an Integer can express. No MinUnhandled
    ''' overload accepts a lower bound; each one sends 0. This overload forwards all five filters as
    ''' given.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Parameterless form: all five filters take their defaults and the bounds are 0 to
    ''' Integer.MaxValue. The maximum family has no counterpart, because every MaxUnhandled overload
    ''' needs an upper bound.
    ''' </summary>
    Public Function MinUnhandled() As Integer
        Return getMinUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp only, with the other filters at their defaults and the full bounds.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and state; type is Undefined, and skill and language are Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState) As Integer
        Return getMinUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and type; state is Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and skill; language stays Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and language; skill stays Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, state and type; skill and language go as Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Integer
        Return getMinUnhandled(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, state and skill; type is Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMinUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, state and language; type is Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except the type, which is sent as Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except the language, which is sent as Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMinUnhandled(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except the skill, which is sent as Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, type and skill; state is Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, type and language; state is Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except the state, which is sent as Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, skill and language; state and type take their defaults.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here the timestamp is passed as Nothing, and the combinations above repeat. This one
    ''' supplies every other filter.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-enum overload. VB picks it over MinUnhandled(upper As Integer) only when the argument
    ''' is typed as ConversationState, because converting an Integer to an enum is a narrowing
    ''' conversion.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState) As Integer
        Return getMinUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type only. As with the state overload, a plain Integer argument resolves to the upper-bound
    ''' overload instead of this one.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationType As ConversationType) As Integer
        Return getMinUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill only, with full bounds.
    ''' </summary>
    Public Function MinUnhandled(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMinUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language only, with full bounds.
    ''' </summary>
    Public Function MinUnhandled(ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type; skill and language go as Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Integer
        Return getMinUnhandled(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and skill; type is Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMinUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and language; type is Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language; type is Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and skill; language goes as Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMinUnhandled(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and language; skill goes as Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill; state is Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return getMinUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and language; state is Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language; state is Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language; state and type take their defaults. This is the last overload that uses
    ''' the Integer.MaxValue upper bound.
    ''' </summary>
    Public Function MinUnhandled(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return getMinUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Second half of the minimum family: the caller supplies the upper bound while the lower bound
    ''' stays 0. For example, MinUnhandled(ts, state, type, skill, lang, 5) forwards (ts, state,
    ''' type, skill, lang, 0, 5).
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper bound only, with all filters at their defaults. An Integer argument binds here,
    ''' whereas a ConversationState or ConversationType argument binds to the single-filter
    ''' overloads above.
    ''' </summary>
    Public Function MinUnhandled(ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp with an upper bound; the remaining filters take their defaults.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state and upper bound; type is Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type and upper bound; state is Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, skill and upper bound.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, language and upper bound.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state, type and upper bound; skill and language go as Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state, skill and upper bound; type is Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state, language and upper bound; type is Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Everything but the type, with an upper bound.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Everything but the language, with an upper bound.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Everything but the skill, with an upper bound.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type, skill and upper bound; state is Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type, language and upper bound; state is Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Everything but the state, with an upper bound.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, skill, language and upper bound; state and type take their defaults.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The timestamp is Nothing from here on. This overload supplies the four remaining filters and
    ''' an upper bound.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and upper bound. Both parameters keep their declared types, so there is no ambiguity
    ''' with the two-argument Integer forms.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and upper bound; state is Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and upper bound.
    ''' </summary>
    Public Function MinUnhandled(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language and upper bound.
    ''' </summary>
    Public Function MinUnhandled(ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and upper bound; skill and language go as Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and upper bound; type is Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State, language and upper bound; type is Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill, language and upper bound; type is Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Last overload: state, type, skill and upper bound. The language goes as Nothing and the
    ''' lower bound as 0, like every other MinUnhandled.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

#End Region

#End Region

End Class
