Imports ProtoBuf
Imports System.Collections.Concurrent

Partial Public Class RealtimeConversationStatistics



    ''' <summary>
    ''' This overload and the seven after it take only an upper bound and pass 0 as lower, so the
    ''' caller chooses just the top of the range. Both values go into the cache key and on to each
    ''' entry's OutcomeHistogram.Unhandled call.
    ''' </summary>
    Public Function MaxUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language are combined with a state here, while the type stays Undefined. A call to
    ''' the six-argument state/type/skill/language overload with Undefined, the same values and
    ''' lower 0 builds a key with identical fields.
    ''' </summary>
    Public Function MaxUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This overload and the next differ only in the type of their third argument (skill or
    ''' language). A caller passing a bare Nothing in that position matches both and gets an
    ''' overload resolution error, so a typed variable is needed there.
    ''' </summary>
    Public Function MaxUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The skill slot gets Nothing, which becomes the default value of Struct_Skill inside the key.
    ''' That default is what getResultData later sees for the skill.
    ''' </summary>
    Public Function MaxUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads that take no state pass ConversationState.Initialized, so Initialized is stored in
    ''' every such key. That makes these calls indistinguishable from ones that pass Initialized
    ''' explicitly.
    ''' </summary>
    Public Function MaxUnhandledRate(conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUnhandledRate(conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxUnhandledRate(conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Neither state nor type is taken, so Initialized and Undefined both enter the key next to the
    ''' caller's skill and language.
    ''' </summary>
    Public Function MaxUnhandledRate(skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the only Max overload that takes all seven values and forwards them unchanged. Use
    ''' it when no default should replace any filter or bound.
    ''' </summary>
    Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' With no filter argument, the key holds only defaults plus the given bounds. Repeating the
    ''' call with the same lower and upper is answered from MaxUnhandledRateResults without calling
    ''' getResultData again.
    ''' </summary>
    Public Function MaxUnhandledRate(lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The time stamp is only copied into the key here; which entries it selects is decided inside
    ''' getResultData, not in this method.
    ''' </summary>
    Public Function MaxUnhandledRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and time stamp are both caller-supplied here. A different state value with the same
    ''' time stamp and bounds yields a separate cache entry and a separate getResultData call.
    ''' </summary>
    Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUnhandledRate(timeStamp As TimeStamp, skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUnhandledRate(timeStamp As TimeStamp, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Each extra filter given to an overload replaces one default in the key; the other filters
    ''' keep the values listed for the overloads that omit them.
    ''' </summary>
    Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language are given, but the type is Undefined, the same value
    ''' every type-less overload sends.
    ''' </summary>
    Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' With a type given and no state, Initialized is paired with the caller's type. The result
    ''' therefore matches the full overload called with Initialized and the same arguments.
    ''' </summary>
    Public Function MaxUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxUnhandledRate(timeStamp As TimeStamp, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the full set except the time stamp. Nothing there becomes the TimeStamp type's
    ''' default value in the key, the same as every other overload without a time stamp.
    ''' </summary>
    Public Function MaxUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Passing Initialized as the state here builds a key with the same fields as
    ''' MaxUnhandledRate(lower, upper), because that overload sends Initialized as its default.
    ''' </summary>
    Public Function MaxUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Likewise, passing ConversationType.Undefined here builds the same key fields as the
    ''' bounds-only overload.
    ''' </summary>
    Public Function MaxUnhandledRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUnhandledRate(skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language alone with bounds: skill is Nothing, the type is Undefined and the state is
    ''' Initialized. Only the language and the bounds vary between cache entries.
    ''' </summary>
    Public Function MaxUnhandledRate(language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill are given with explicit bounds, and the language slot keeps its
    ''' default.
    ''' </summary>
    Public Function MaxUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxUnhandledRate(conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUnhandledRate(conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxUnhandledRate(conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the last Max overload. It and every other overload without a time-stamp parameter
    ''' leave the key's time stamp as Nothing.
    ''' </summary>
    Public Function MaxUnhandledRate(skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getMaxUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker for all MaxUnhandledRate overloads. It returns a cached value when the key is
    ''' known, otherwise computes, stores and returns it, and it returns 0 when anything inside
    ''' throws.
    ''' </summary>
    Private Function getMaxUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Try
            ' On a hit, TryGetValue fills result through its ByRef argument, so the Return below
            ' gives back the stored rate unchanged.
            Dim result As Double
            Dim resultAlreadyPresent As Boolean

            ' Whether two calls share a cache entry depends on how CacheKeyWithBounds compares its
            ' seven fields, so changes to that type change cache behaviour here.
            Dim cacheKey As CacheKeyWithBounds
            cacheKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' On a hit, getResultData is not called at all. A stored rate stays as it was until
            ' other code removes or replaces the entry in MaxUnhandledRateResults.
            resultAlreadyPresent = MaxUnhandledRateResults.TryGetValue(cacheKey, result)
            If resultAlreadyPresent = False Then
                Dim resultSet As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))

                ' getResultData receives the whole key, bounds included, and returns the matching
                ' statistics entries as key/value pairs. The bounds are then applied again per
                ' entry through Unhandled(lower, upper).
                resultSet = getResultData(cacheKey)

                ' An empty result set gives 0 instead of dividing by a zero count. The exception
                ' path below also returns 0, so the caller cannot tell no matching data from a
                ' failure by the value alone.
                If resultSet.Count > 0 Then
                    ' The numerator is the single largest Unhandled(lower, upper) among the
                    ' entries, and the denominator is the entry count times
                    ' StatisticsConfiguration.EntryWidth. For example, entries with 4, 10 and 6
                    ' unhandled and an EntryWidth of 5 give 10 / (3 * 5) ≈ 0.667. Adding a fourth
                    ' entry with 2 unhandled gives 10 / 20 = 0.5. The / operator does not
                    ' truncate, so fractions survive.
                    result = resultSet.Max(Function(entry) entry.Value.OutcomeHistogram.Unhandled(lower, upper)) / (resultSet.Count * StatisticsConfiguration.EntryWidth)
                Else
                    result = 0
                End If
                ' The update function returns this call's result, so if another caller stored the
                ' same key between TryGetValue and here, its value is overwritten with the one
                ' just computed.
                MaxUnhandledRateResults.AddOrUpdate(cacheKey, result, Function(k, v) result)
            End If
            Return result
        Catch ex As Exception
            ' The exception is only logged through GeneralTrace.Trace.Error and then falls through
            ' to Return 0. Nothing is stored on this path, so the next call with the same key
            ' tries the computation again.
            GeneralTrace.Trace.Error(ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' MinUnhandledRate overloads never take a lower bound and always send 0. The overloads up to
    ''' the skill-and-language one send Integer.MaxValue as upper, the widest range an Integer bound
    ''' allows.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no arguments, every filter takes its default and the range is 0 to Integer.MaxValue.
    ''' This is the broadest request the Min family can make.
    ''' </summary>
    Public Overloads Function MinUnhandledRate() As Double
        Return getMinUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp varies here, so repeated calls with the same time stamp and the fixed
    ''' bounds build keys with identical fields.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and skill are given while the type stays Undefined and the language
    ''' Nothing, as in all overloads that omit them.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With a type but no state, Initialized is paired with the caller's type, just as in the Max
    ''' family.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload has every filter except the time stamp and uses the full 0 to Integer.MaxValue
    ''' range.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A state alone is distinguished from MinUnhandledRate(upper As Integer) only by argument
    ''' type. Passing an Integer picks the upper-bound overload, and passing a ConversationState
    ''' value picks this one.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState) As Double
        Return getMinUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(conversationType As ConversationType) As Double
        Return getMinUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getMinUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return getMinUnhandledRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and skill are given, with the type Undefined and the language Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getMinUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getMinUnhandledRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill with no state; Initialized fills the state slot.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getMinUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function MinUnhandledRate(conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the last overload that fixes upper at Integer.MaxValue; the overloads after it take
    ''' upper from the caller.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getMinUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload and the rest take the caller's upper while lower stays 0. Two calls that
    ''' differ only in upper go to getMinUnhandledRate with different bounds.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Integer.MaxValue passed here forwards the same values as the no-argument overload.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(upper As Integer) As Double
        Return getMinUnhandledRate(Nothing, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The time stamp and the caller's upper are the only values that differ from the defaults.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type are given with a caller-chosen upper; skill and language stay Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With a type, skill and language but no state, Initialized fills the state slot, as with
    ''' every overload that omits it.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinUnhandledRate(timeStamp, VellaTo.GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the full filter set without a time stamp and with a caller-chosen upper, the widest
    ''' Min overload that has no time-stamp parameter.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getMinUnhandledRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last Min overload: a state and an upper, with the time stamp Nothing, the type
    ''' Undefined and lower 0.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As VellaTo.GeneralEnums.ConversationState, upper As Integer) As Double
        Return getMinUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

End Class 'RealtimeConversationStatistics
