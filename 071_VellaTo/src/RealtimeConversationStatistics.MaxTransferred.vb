' Answers "largest transferred" and "smallest transferred" queries over the conversation
' statistics, filtered by any mix of time stamp, conversation state, conversation type, skill and
' language, and bounded by a lower and an upper integer. Every MaxTransferred overload fills each
' criterion it does not take with a fixed placeholder and forwards to getMaxTransferred. The
' placeholders are Nothing for time stamp, skill and language, ConversationState.Initialized,
' ConversationType.Undefined, and 0 for lower. The MinTransferred overloads forward to
' getMinTransferred the same way, with lower always 0 and upper set to Integer.MaxValue when none
' is given. getMaxTransferred packs all seven values into a CacheKeyWithBounds and answers from
' the shared MaxTransferredResults cache when it can. Otherwise it takes the matching entries from
' getResultData, keeps the largest OutcomeHistogram.Transferred value, stores it in the cache, and
' turns any exception into a logged result of 0.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf
Imports System.Collections.Concurrent
Imports System.Linq
Imports System.Runtime.CompilerServices

Partial Public Class RealtimeConversationStatistics


#Region "public Functions"
    ''' <summary>
    ''' Maximum over entries matching a time stamp and a language, with upper as the only bound. The
    ''' omitted criteria become ConversationState.Initialized, ConversationType.Undefined and
    ''' Nothing for skill, and lower is fixed at 0. So MaxTransferred(ts, lang, 30) evaluates
    ''' Transferred(0, 30) on each matching entry and returns the largest.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal language As Struct_Language,
                                   ByVal upper As Integer) As Integer

        ' Lower is hard-wired to 0 here. A caller that needs a nonzero lower bound with the same
        ' filters uses the (timeStamp, language, lower, upper) overload, which reaches the same
        ' worker with the same placeholders.
        Return getMaxTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 Nothing,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp, state and type, and passes skill and language as Nothing. This
    ''' overload, the skill overload and the language overload that follow all share their first two
    ''' parameter types. The compiler therefore chooses among them by the static type of the third
    ''' argument.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal upper As Integer) As Integer

        ' Passing Nothing for both skill and language and 0 for lower gives the seven-argument
        ' overload's exact argument list, so the two calls build their keys from identical values.
        Return getMaxTransferred(timeStamp,
                                 conversationState,
                                 conversationType,
                                 Nothing,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp, state and skill, with type at Undefined and language at Nothing.
    ''' Calling the (timeStamp, conversationState, skill, lower, upper) overload with lower 0 builds
    ''' its key from the same seven values.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp,
                                 conversationState,
                                 ConversationType.Undefined,
                                 skill,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Language counterpart of the previous overload: skill becomes Nothing, type stays Undefined
    ''' and lower is 0. For example, MaxTransferred(ts, state, lang, 25) forwards (ts, state,
    ''' Undefined, Nothing, lang, 0, 25).
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp,
                                 conversationState,
                                 ConversationType.Undefined,
                                 Nothing,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Adds language to the state-and-skill filter, so only the conversation type is left at its
    ''' placeholder Undefined.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal upper As Integer) As Integer

        ' The argument order here is fixed by getMaxTransferred's signature (timeStamp, state,
        ' type, skill, language, lower, upper). Any reordering in a new overload would silently
        ' produce a different key.
        Return getMaxTransferred(timeStamp,
                                 conversationState,
                                 ConversationType.Undefined,
                                 skill,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp, state, type and skill, leaving language alone as Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                ByVal conversationState As ConversationState,
                                ByVal conversationType As ConversationType,
                                ByVal skill As Struct_Skill,
                                ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp,
                                 conversationState,
                                 conversationType,
                                 skill,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp, state, type and language, with skill as Nothing. It differs from the
    ''' preceding overload only in the type of its fourth parameter, so the argument's declared type
    ''' selects between them.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp,
                                 conversationState,
                                 conversationType,
                                 Nothing,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' This overload has no state parameter, so ConversationState.Initialized is passed. A call
    ''' through another overload that passes Initialized explicitly, with otherwise equal arguments,
    ''' builds its key from the same values.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 conversationType,
                                 skill,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp, type and language. State is Initialized, skill is Nothing and lower
    ''' is 0.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 conversationType,
                                 Nothing,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters on everything except the conversation state, which is fixed at Initialized, with
    ''' bounds 0 to upper.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 conversationType,
                                 skill,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp, skill and language. State and type take their placeholders
    ''' Initialized and Undefined.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 skill,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' The only upper-only MaxTransferred that takes state, type, skill and language together
    ''' without a time stamp. For the time stamp, Nothing (the type's default value) is passed.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal upper As Integer) As Integer

        ' The key is built with Nothing as its time stamp, so these results occupy their own cache
        ' slots keyed on that value rather than on any particular time stamp.
        Return getMaxTransferred(Nothing,
                                 conversationState,
                                 conversationType,
                                 skill,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters on conversation state alone. Example: MaxTransferred(state, 10) forwards (Nothing,
    ''' state, Undefined, Nothing, Nothing, 0, 10) to the worker.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 conversationState,
                                 ConversationType.Undefined,
                                 Nothing,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters on conversation type alone. The state placeholder Initialized is still passed, as in
    ''' every overload that omits state.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationType As ConversationType,
                                 ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 ConversationState.Initialized,
                                 conversationType,
                                 Nothing,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters on skill alone, bounded by 0 and upper, with the time stamp as Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal skill As Struct_Skill,
                                 ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 skill,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters on language alone, bounded by 0 and upper. Example: MaxTransferred(lang, 8) forwards
    ''' (Nothing, Initialized, Undefined, Nothing, lang, 0, 8).
    ''' </summary>
    Public Function MaxTransferred(ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 Nothing,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by state and type without a time stamp. Skill and language are both Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                 ByVal conversationType As ConversationType,
                                 ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 conversationState,
                                 conversationType,
                                 Nothing,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by state and skill. Type is Undefined, and both language and time stamp are Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 conversationState,
                                 ConversationType.Undefined,
                                 skill,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by state and language, the language version of the overload above, with skill as
    ''' Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                 ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 conversationState,
                                 ConversationType.Undefined,
                                 Nothing,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by state, skill and language. Only the type (Undefined) and the time stamp (Nothing)
    ''' fall back to placeholders.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 conversationState,
                                 ConversationType.Undefined,
                                 skill,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by state, type and skill without a time stamp. Language is Nothing and lower is 0.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                 ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill,
                                 ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 conversationState,
                                 conversationType,
                                 skill,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by state, type and language without a time stamp. Skill is Nothing and lower is 0.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                 ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 conversationState,
                                 conversationType,
                                 Nothing,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by type and skill. State is Initialized, and both language and time stamp are
    ''' Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 ConversationState.Initialized,
                                 conversationType,
                                 skill,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by type and language. State is Initialized, and both skill and time stamp are
    ''' Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 ConversationState.Initialized,
                                 conversationType,
                                 Nothing,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by type, skill and language. State is Initialized, the time stamp is Nothing and
    ''' lower is 0.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill,
                                 ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 ConversationState.Initialized,
                                 conversationType,
                                 skill,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Filters by skill and language only. State and type are at their placeholders, the time stamp
    ''' is Nothing, and the range is 0 to upper.
    ''' </summary>
    Public Function MaxTransferred(ByVal skill As Struct_Skill,
                                 ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 skill,
                                 language,
                                 0,
                                 upper)
    End Function
    ''' <summary>
    ''' Full form: every criterion and both bounds are forwarded unchanged, so any other
    ''' MaxTransferred call can be reproduced by passing that call's placeholders here. Example:
    ''' MaxTransferred(lang, 30) matches this overload called with Nothing, Initialized, Undefined,
    ''' Nothing, lang, 0, 30.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        ' lower and upper are forwarded exactly as given. They become part of the key and reach
        ' each entry's Transferred call without being changed.
        Return getMaxTransferred(timeStamp,
                                 conversationState,
                                 conversationType,
                                 skill,
                                 language,
                                 lower,
                                 upper)
    End Function

    ''' <summary>
    ''' Bounds only, with every filter at its placeholder. Example: MaxTransferred(5, 15) builds its
    ''' key from (Nothing, Initialized, Undefined, Nothing, Nothing, 5, 15).
    ''' </summary>
    Public Function MaxTransferred(ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes a time stamp plus both bounds, leaving every other criterion at its placeholder.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                               ByVal lower As Integer,
                               ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, state and both bounds. Type is Undefined, and skill and language are
    ''' Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                               ByVal conversationState As ConversationState,
                               ByVal lower As Integer,
                               ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, type and both bounds. State is Initialized.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, skill and both bounds. Language is Nothing, and state and type are at
    ''' their placeholders.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                 ByVal skill As Struct_Skill,
                                 ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, language and both bounds. This gives the nonzero lower bound that the
    ''' (timeStamp, language, upper) overload cannot, and it reaches the same key as that overload
    ''' when lower is 0.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Takes time stamp, state, type and both bounds. Skill and language are Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, state, skill and both bounds. Called with lower 0, it forwards the same
    ''' seven values as the (timeStamp, conversationState, skill, upper) overload.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, state, language and both bounds. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, state, skill, language and both bounds. Only the type is left at
    ''' Undefined.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes every criterion except language, which is passed as Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes every criterion except skill, which is passed as Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, type, skill and both bounds. State is Initialized and language is Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, type, language and both bounds. State is Initialized and skill is Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes every criterion except state, which is fixed at Initialized.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, skill, language and both bounds. State and type are at their placeholders.
    ''' </summary>
    Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes every criterion except the time stamp, which is Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes conversation state and both bounds. Example: MaxTransferred(state, 2, 6) forwards
    ''' (Nothing, state, Undefined, Nothing, Nothing, 2, 6).
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes conversation type and both bounds. State is Initialized.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationType As ConversationType,
                               ByVal lower As Integer,
                               ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes skill and both bounds. Everything else is at its placeholder.
    ''' </summary>
    Public Function MaxTransferred(ByVal skill As Struct_Skill,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes language and both bounds. Everything else is at its placeholder.
    ''' </summary>
    Public Function MaxTransferred(ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes state, type and both bounds. Skill, language and time stamp are Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes state, skill and both bounds. Type is Undefined.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes state, language and both bounds. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes state, skill, language and both bounds. Only type and time stamp are at placeholders.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes state, type, skill and both bounds. Language and time stamp are Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes state, type, language and both bounds. Skill and time stamp are Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes type, skill and both bounds. State is Initialized.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Takes type, language and both bounds. State is Initialized.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes type, skill, language and both bounds. State is Initialized and the time stamp is
    ''' Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Takes skill, language and both bounds. State and type are at their placeholders and the time
    ''' stamp is Nothing.
    ''' </summary>
    Public Function MaxTransferred(ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        Return getMaxTransferred(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Worker behind every MaxTransferred overload. All seven arguments go into one cache key, so
    ''' calls that differ only in lower or upper are cached separately. For example, (ts,
    ''' Initialized, Undefined, Nothing, Nothing, 0, 10) and the same call with upper 20 are two
    ''' entries. It returns 0 both when no entries match and when anything inside the Try throws.
    ''' </summary>
    Private Function getMaxTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        ' The Try covers key construction, cache lookup, data retrieval and aggregation. A failure
        ' at any of these steps ends in the Catch and the final Return 0 instead of reaching the
        ' caller.
        Try

            ' Set either by TryGetValue from the cache or by the computation below, and returned
            ' only after one of the two has assigned it.
            Dim result As Integer

            ' lower and upper belong in the key because the aggregated value depends on them
            ' through Transferred(lower, upper). Without them, a result for one range would be
            ' served for another.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' On a cache hit, TryGetValue writes the stored value into result and the whole
            ' computation, including getResultData, is skipped. A 0 stored by an earlier empty
            ' query also counts as a hit.
            If Not MaxTransferredResults.TryGetValue(key, result) Then
                ' getResultData receives the full key, so the same values that pick the cache slot
                ' also pick the data that fills it.
                Dim resultQuery = getResultData(key)

                ' LINQ's Max over Integer throws on an empty sequence. This count check is what
                ' lets a query with no matching entries produce 0 instead of falling into the
                ' Catch.
                If resultQuery.Count > 0 Then
                    ' Each element's Value exposes an OutcomeHistogram, and the result is the
                    ' largest Transferred(lower, upper) among them. Example: three matching
                    ' entries returning 4, 9 and 2 give 9.
                    result = resultQuery.Max(Function(x) x.Value.OutcomeHistogram.Transferred(lower, upper))
                Else
                    ' An empty match yields 0, and that 0 is still cached below, so repeating the
                    ' same key does not call getResultData again.
                    result = 0
                End If

                ' AddOrUpdate stores result under a new key. Its update function ignores both
                ' arguments, so it overwrites any value another caller stored for the same key in
                ' the meantime and the last writer wins. The cache is written only after a
                ' successful computation, so an exception leaves no entry and the next call with
                ' that key computes again.
                MaxTransferredResults.AddOrUpdate(key, result, Function(cacheKeyWithBounds, resultTimespanCount) result)
            End If

            ' Both the cached path and the freshly computed path leave through this Return, so a
            ' completed Try never reaches the trailing Return 0.
            Return result
        Catch ex As Exception
            ' The exception is logged through GeneralTrace and swallowed. A caller sees 0 and
            ' cannot tell a failure from a real maximum of 0.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Reached only after the Catch has run, because every path that completes the Try returns
        ' inside it.
        Return 0
    End Function


    ''' <summary>
    ''' Minimum counterpart taking a time stamp and all four filters but no bounds. The range passed
    ''' is 0 to Integer.MaxValue, the widest non-negative Integer range, and the work is done by
    ''' getMinTransferred.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Integer

        ' As with the maximum overloads, the argument order follows the worker's signature
        ' (timeStamp, state, type, skill, language, lower, upper).
        Return getMinTransferred(timeStamp,
                                 conversationState,
                                 conversationType,
                                 skill,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no arguments, every filter is at its placeholder and the bounds are 0 and
    ''' Integer.MaxValue, so the call forwards (Nothing, Initialized, Undefined, Nothing, Nothing,
    ''' 0, 2147483647).
    ''' </summary>
    Public Function MinTransferred() As Integer

        Return getMinTransferred(Nothing,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 Nothing,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes a time stamp only. The other filters are at their placeholders and the bounds are 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp) As Integer
        Return getMinTransferred(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes time stamp and state. Type is Undefined, skill and language are Nothing, and the
    ''' default bounds apply.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState) As Integer

        Return getMinTransferred(timeStamp,
                                 conversationState,
                                 ConversationType.Undefined,
                                 Nothing,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes time stamp and type. State is Initialized and the default bounds apply.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType) As Integer

        Return getMinTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 conversationType,
                                 Nothing,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes time stamp and skill. State and type are at their placeholders and language is
    ''' Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal skill As Struct_Skill) As Integer

        Return getMinTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 skill,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes time stamp and language. State and type are at their placeholders and skill is
    ''' Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 Nothing,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes time stamp, state and type. Skill and language are Nothing and the range is 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType) As Integer

        Return getMinTransferred(timeStamp,
                                 conversationState,
                                 conversationType,
                                 Nothing,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes time stamp, state and skill. Type is Undefined and language is Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill) As Integer

        Return getMinTransferred(timeStamp,
                                 conversationState,
                                 ConversationType.Undefined,
                                 skill,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes time stamp, state and language. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(timeStamp,
                                 conversationState,
                                 ConversationType.Undefined,
                                 Nothing,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes time stamp, state, skill and language. Only type is at its placeholder.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(timeStamp,
                                 conversationState,
                                 ConversationType.Undefined,
                                 skill,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes every filter except language, which is Nothing, and uses the default bounds.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill) As Integer

        Return getMinTransferred(timeStamp,
                                 conversationState,
                                 conversationType,
                                 skill,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes every filter except skill, which is Nothing, and uses the default bounds.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(timeStamp,
                                 conversationState,
                                 conversationType,
                                 Nothing,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes time stamp, type and skill. State is Initialized and language is Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill) As Integer

        Return getMinTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 conversationType,
                                 skill,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes time stamp, type and language. State is Initialized and skill is Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 conversationType,
                                 Nothing,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes every filter except state, which is Initialized.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 conversationType,
                                 skill,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes time stamp, skill and language. State and type are at their placeholders.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 skill,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes all four filters without a time stamp, which is passed as Nothing. The range is 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinTransferred(ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(Nothing,
                                 conversationState,
                                 conversationType,
                                 skill,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes conversation state alone. Example: MinTransferred(state) forwards (Nothing, state,
    ''' Undefined, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinTransferred(ByVal conversationState As ConversationState) As Integer

        Return getMinTransferred(Nothing,
                                 conversationState,
                                 ConversationType.Undefined,
                                 Nothing,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes conversation type alone. State is still passed as Initialized.
    ''' </summary>
    Public Function MinTransferred(ByVal conversationType As ConversationType) As Integer

        Return getMinTransferred(Nothing,
                                 ConversationState.Initialized,
                                 conversationType,
                                 Nothing,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes skill alone, with the default bounds.
    ''' </summary>
    Public Function MinTransferred(ByVal skill As Struct_Skill) As Integer

        Return getMinTransferred(Nothing,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 skill,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes language alone, with the default bounds.
    ''' </summary>
    Public Function MinTransferred(ByVal language As Struct_Language) As Integer

        Return getMinTransferred(Nothing,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 Nothing,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes state and type without a time stamp. Skill and language are Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType) As Integer

        Return getMinTransferred(Nothing,
                                 conversationState,
                                 conversationType,
                                 Nothing,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes state and skill. Type is Undefined, and language and time stamp are Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill) As Integer

        Return getMinTransferred(Nothing,
                                 conversationState,
                                 ConversationType.Undefined,
                                 skill,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes state and language. Type is Undefined, and skill and time stamp are Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal conversationState As ConversationState,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(Nothing,
                                 conversationState,
                                 ConversationType.Undefined,
                                 Nothing,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes state, skill and language. Only type and time stamp are at placeholders.
    ''' </summary>
    Public Function MinTransferred(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(Nothing,
                                 conversationState,
                                 ConversationType.Undefined,
                                 skill,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes state, type and skill without a time stamp. Language is Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill) As Integer

        Return getMinTransferred(Nothing,
                                 conversationState,
                                 conversationType,
                                 skill,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes state, type and language without a time stamp. Skill is Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(Nothing,
                                 conversationState,
                                 conversationType,
                                 Nothing,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes type and skill. State is Initialized and language is Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill) As Integer

        Return getMinTransferred(Nothing,
                                 ConversationState.Initialized,
                                 conversationType,
                                 skill,
                                 Nothing,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes type and language. State is Initialized and skill is Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal conversationType As ConversationType,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(Nothing,
                                 ConversationState.Initialized,
                                 conversationType,
                                 Nothing,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes type, skill and language. State is Initialized and the time stamp is Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(Nothing,
                                 ConversationState.Initialized,
                                 conversationType,
                                 skill,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Takes skill and language only. State and type are at their placeholders, the time stamp is
    ''' Nothing, and the bounds are the default ones.
    ''' </summary>
    Public Function MinTransferred(ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Integer

        Return getMinTransferred(Nothing,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 skill,
                                 language,
                                 0,
                                 Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Full filter set with an explicit upper bound. Lower is still 0, because none of the
    ''' MinTransferred overloads in this class takes a lower bound.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal upper As Integer) As Integer

        ' Compared with the first MinTransferred overload, the only change is that upper replaces
        ' Integer.MaxValue, which narrows the range the worker is given.
        Return getMinTransferred(timeStamp,
                                 conversationState,
                                 conversationType,
                                 skill,
                                 language,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Upper bound only. Example: MinTransferred(20) forwards (Nothing, Initialized, Undefined,
    ''' Nothing, Nothing, 0, 20).
    ''' </summary>
    Public Function MinTransferred(ByVal upper As Integer) As Integer

        Return getMinTransferred(Nothing,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 Nothing,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Takes a time stamp and an upper bound. Every filter is at its placeholder and lower is 0.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal upper As Integer) As Integer

        Return getMinTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 Nothing,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, state and upper. Type is Undefined, and skill and language are Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal upper As Integer) As Integer

        Return getMinTransferred(timeStamp,
                                 conversationState,
                                 ConversationType.Undefined,
                                 Nothing,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, type and upper. State is Initialized.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal conversationType As ConversationType,
                                   ByVal upper As Integer) As Integer

        Return getMinTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 conversationType,
                                 Nothing,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, skill and upper. State and type are at their placeholders and language is
    ''' Nothing.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal skill As Struct_Skill,
                                   ByVal upper As Integer) As Integer

        Return getMinTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 skill,
                                 Nothing,
                                 0,
                                 upper)
    End Function

    ''' <summary>
    ''' Takes time stamp, language and upper. State and type are at their placeholders, skill is
    ''' Nothing, and the range is 0 to upper.
    ''' </summary>
    Public Function MinTransferred(ByVal timeStamp As TimeStamp,
                                   ByVal language As Struct_Language,
                                   ByVal upper As Integer) As Integer

        ' Example: MinTransferred(ts, lang, 40) forwards (ts, Initialized, Undefined, Nothing,
        ' lang, 0, 40) to getMinTransferred.
        Return getMinTransferred(timeStamp,
                                 ConversationState.Initialized,
                                 ConversationType.Undefined,
                                 Nothing,
                                 language,
                                 0,
                                 upper)
    End Function

#End Region
End Class
