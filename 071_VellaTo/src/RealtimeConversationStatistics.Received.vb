' Counts received conversations by summing, over the entries that getResultData returns for a set
' of filters, each entry's OutcomeHistogram.Received between a lower and an upper bound. The
' Received overloads differ only in which of seven values the caller supplies. The rest are filled
' with fixed defaults: Nothing for timestamp, skill and language, ConversationState.Initialized,
' ConversationType.Undefined, 0 for lower, and Integer.MaxValue for upper when it is not given.
' Every overload ends in getReceived, which memoizes each total in ReceivedResults under a
' CacheKeyWithBounds built from all seven values. The AverageReceived overloads apply the same
' defaults and pass everything on to getAverageReceived.
Partial Public Class RealtimeConversationStatistics


#Region "Received"

    ''' <summary>
    ''' Skill filter with the full bound range and no timestamp. It forwards exactly the same seven
    ''' values as Received(conversationType, skill, Integer.MaxValue), so both calls reach
    ''' getReceived with identical key inputs.
    ''' </summary>
    Public Function Received(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Language filter with the full range. The skill argument goes to getReceived as Nothing,
    ''' which is how every overload without a skill parameter leaves that filter unset. The
    ''' forwarded values match those of Received(conversationType, language, Integer.MaxValue).
    ''' </summary>
    Public Function Received(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Both skill and language are supplied together with the type, still without a timestamp and
    ''' with bounds 0 to Integer.MaxValue. The forwarded values match those of
    ''' Received(conversationType, skill, language, Integer.MaxValue).
    ''' </summary>
    Public Function Received(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' ConversationType.Undefined is passed as the type, the same value every overload without a
    ''' conversationType parameter sends. The forwarded values match those of Received(skill,
    ''' language, Integer.MaxValue).
    ''' </summary>
    Public Function Received(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every overload that takes upper but no lower passes lower as 0. To raise the lower end, a
    ''' caller must use one of the forms with both lower and upper. This form is the same as the
    ''' full form with lower fixed at 0.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                             ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Upper bound only. Received(100) reaches getReceived as (Nothing, Initialized, Undefined,
    ''' Nothing, Nothing, 0, 100), the same values as Received(0, 100). What the bounds count is
    ''' decided by OutcomeHistogram.Received on each entry.
    ''' </summary>
    Public Function Received(ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp plus upper bound. The forwarded values match those of Received(timeStamp, 0,
    ''' upper). The timestamp becomes part of the cache key, so totals for different timestamps
    ''' never share a cache slot.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The caller's conversationState replaces the Initialized default. Passing Initialized here
    ''' therefore gives the same key values as Received(timeStamp, upper).
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The caller's type replaces ConversationType.Undefined. Passing Undefined explicitly produces
    ''' the same key values as Received(timeStamp, upper).
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp and skill. Language stays Nothing and state stays Initialized, as in every
    ''' overload lacking those parameters.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp and language. Skill stays Nothing, so only the language filter is added to the
    ''' timestamp.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state and type. Skill and language are both passed as Nothing, and lower is 0.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                             ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state and skill. Type falls back to ConversationType.Undefined and language to
    ''' Nothing.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                             ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state and language. Skill is Nothing and type is Undefined.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                            ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' All filters except the type. Undefined is sent in the type position of getReceived, so it
    ''' lands in the key's type slot.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                             ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state, type and skill. Language is the only filter left at Nothing.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                             ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, type and language. Skill is the only filter left at Nothing.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                             ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, type and skill. The state defaults to Initialized, so this matches calling the
    ''' form with a state argument and passing Initialized.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, type and language, with Initialized state and Nothing skill.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Everything except the state. The resulting key values equal those of the full upper-bound
    ''' form called with ConversationState.Initialized.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
                             ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, skill and language. The type is Undefined and the state is Initialized.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The only form without lower that takes every filter but the timestamp. It differs from the
    ''' full upper-bound form only in passing Nothing as timeStamp.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' No timestamp, state and upper only. Received(GeneralEnums.ConversationState.Initialized, 50)
    ''' forwards the same values as Received(50), so both share one cached total.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type and upper only. Passing ConversationType.Undefined gives the same forwarded values as
    ''' Received(upper).
    ''' </summary>
    Public Function Received(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and upper only. Everything else is at the defaults listed for the class.
    ''' </summary>
    Public Function Received(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language and upper only, with skill Nothing and type Undefined.
    ''' </summary>
    Public Function Received(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State and type, without timestamp, skill or language.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State and skill with Undefined type. Language is left as Nothing.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State and language with Undefined type. Skill is left as Nothing.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill and language. Only the timestamp and type are at their defaults.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, type and skill. The timestamp and language are Nothing.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                             ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State, type and language. The timestamp and skill are Nothing.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type and skill with the Initialized state. With upper set to Integer.MaxValue this equals
    ''' Received(conversationType, skill).
    ''' </summary>
    Public Function Received(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type and language with the Initialized state. With upper set to Integer.MaxValue this equals
    ''' Received(conversationType, language).
    ''' </summary>
    Public Function Received(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language. With upper set to Integer.MaxValue this equals
    ''' Received(conversationType, skill, language).
    ''' </summary>
    Public Function Received(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language only. With upper set to Integer.MaxValue this equals Received(skill,
    ''' language).
    ''' </summary>
    Public Function Received(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Full form: every argument is forwarded unchanged. Received(ts, state, type, skill, lang, 10,
    ''' 20) is cached separately from the same filters with bounds 0 and 20, because both bounds are
    ''' part of the key.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                             ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Bounds only. Received(0, Integer.MaxValue) forwards the same values as the no-filter full
    ''' range, and Received(0, upper) matches Received(upper).
    ''' </summary>
    Public Function Received(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp with both bounds. Passing lower as 0 gives the same forwarded values as
    ''' Received(timeStamp, upper).
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state and both bounds. Type, skill and language keep their defaults.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, type and both bounds. The state is Initialized, and skill and language are
    ''' Nothing.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, skill and both bounds. The type is Undefined and language is Nothing.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, language and both bounds. The type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, type and both bounds, with skill and language as Nothing.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, skill and both bounds. The type is Undefined.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                             ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, language and both bounds. The type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                            ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' All filters but the type, with both bounds. It mirrors the upper-only form of the same
    ''' filters, except that lower is taken from the caller.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                             ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state, type, skill and both bounds. Language is the only filter at Nothing.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                             ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, type, language and both bounds. Skill is the only filter at Nothing.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                             ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, type, skill and both bounds, with the Initialized state.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, type, language and both bounds, with the Initialized state.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except the state, plus both bounds. The state is forwarded as Initialized.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
                             ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, skill, language and both bounds. Type is Undefined and state is Initialized.
    ''' </summary>
    Public Function Received(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the timestamp, with both bounds. It differs from the full form only by
    ''' the Nothing timestamp.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                             ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' No-timestamp forms with both bounds follow. Each matches its upper-only counterpart when
    ''' lower is 0.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type with both bounds. The state is Initialized, and skill and language are Nothing.
    ''' </summary>
    Public Function Received(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill with both bounds. The type is Undefined and language is Nothing.
    ''' </summary>
    Public Function Received(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language with both bounds. The type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function Received(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type with both bounds. Skill and language are Nothing.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State and skill with both bounds. The type is Undefined.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State and language with both bounds. The type is Undefined.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, skill and language with both bounds. Only the timestamp and type use defaults.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and skill with both bounds. The timestamp and language are Nothing.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                             ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and language with both bounds. The timestamp and skill are Nothing.
    ''' </summary>
    Public Function Received(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type and skill with both bounds, under the Initialized state.
    ''' </summary>
    Public Function Received(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type and language with both bounds, under the Initialized state.
    ''' </summary>
    Public Function Received(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language with both bounds. Only the timestamp and state are left at their
    ''' defaults.
    ''' </summary>
    Public Function Received(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language with both bounds. Type Undefined, state Initialized and Nothing timestamp
    ''' complete the key.
    ''' </summary>
    Public Function Received(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Backs every Received overload. It returns the cached total for the seven values when
    ''' present, and otherwise computes and stores it. The bounds feed both the key and the
    ''' histogram query, so identical filters with different bounds are computed and cached
    ''' independently.
    ''' </summary>
    Private Function getReceived(ByVal timeStamp As TimeStamp,
                             ByVal conversationState As GeneralEnums.ConversationState,
                             ByVal conversationType As ConversationType,
                             ByVal skill As GeneralDefinitions.Struct_Skill,
                             ByVal language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' An exception anywhere in building the key, reading the cache, fetching entries or
        ' summing is logged and yields 0. Because AddOrUpdate is then never reached, a failed
        ' computation leaves no cached value, and the next identical call computes again.
        Try
            ' This variable also receives the cached total, since TryGetValue writes into it by
            ' reference on a hit. On a miss, it is overwritten below before use.
            Dim localResult As Integer = 0
            ' The same key object selects the matching entries in getResultData and names the
            ' cache slot. The data consulted and the cached total are therefore always described
            ' by the same seven values.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit, the stored total is returned without calling getResultData. A total stays
            ' as first computed for as long as its entry remains in ReceivedResults.
            If Not ReceivedResults.TryGetValue(key, localResult) Then
                ' Each element of the result exposes a Value carrying an OutcomeHistogram. That
                ' histogram supplies the per-entry count used below.
                Dim resultData = getResultData(key)
                ' An empty selection records 0 explicitly. Filters that match nothing are still
                ' cached, and repeated calls for them hit the cache.
                If resultData.Count > 0 Then
                    ' Adds up the count within the bounds from every matching entry. For example,
                    ' two entries reporting 3 and 5 give 8. LINQ's Integer Sum is checked, so a
                    ' total above Integer.MaxValue raises OverflowException, which ends in the
                    ' Catch and a return of 0.
                    localResult = resultData.Sum(Function(x) x.Value.OutcomeHistogram.Received(lower, upper))
                Else
                    localResult = 0
                End If
                ' Adds the total, or replaces whatever another caller stored for the same key
                ' between the lookup and this point. The update function ignores the existing
                ' value and returns this call's total, so the last writer wins.
                ReceivedResults.AddOrUpdate(key, localResult, Function(x, value) localResult)
            End If
            ' Both the hit and the miss path return here with the value now held under the key by
            ' this call.
            Return localResult
        Catch ex As Exception
            ' Failures go to the shared trace only. Callers receive 0 and cannot tell a failure
            ' apart from a real count of zero.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception, since the successful paths return inside the Try block.
        Return 0
    End Function
    ''' <summary>
    ''' The AverageReceived overloads take the same filters as Received but return a Double from
    ''' getAverageReceived. Unless an upper argument is given, they always pass bounds 0 and
    ''' Integer.MaxValue, so most of them cannot narrow the range.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                    ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' No arguments at all: every filter at its default and the full bound range. It forwards the
    ''' same values as AverageReceived(Integer.MaxValue).
    ''' </summary>
    Public Overloads Function AverageReceived() As Double
        Return getAverageReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp only, with the other filters at the same defaults Received uses.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp) As Double
        Return getAverageReceived(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp and state. Type, skill and language are left at Undefined, Nothing and Nothing.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState) As Double
        Return getAverageReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp and type under the Initialized state.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return getAverageReceived(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp and skill. Language is Nothing.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageReceived(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp and language. Skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, state and type, with skill and language as Nothing.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
        Return getAverageReceived(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, state and skill. The type is Undefined.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageReceived(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, state and language. The type is Undefined.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, state, skill and language. Only the type uses its default.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, state, type and skill. Language is Nothing.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageReceived(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, state, type and language. Skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, type and skill under the Initialized state.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageReceived(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, type and language under the Initialized state.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every filter but the state, which is forwarded as Initialized.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, skill and language. Type is Undefined and state is Initialized.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the timestamp, which is passed as Nothing.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State only. Passing Initialized forwards the same values as AverageReceived().
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationState As GeneralEnums.ConversationState) As Double
        Return getAverageReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type only. Passing Undefined forwards the same values as AverageReceived().
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationType As ConversationType) As Double
        Return getAverageReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill only, with all other filters at their defaults.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Language only, with all other filters at their defaults.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type without timestamp, skill or language.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
        Return getAverageReceived(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and skill. The type is Undefined.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageReceived(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and language. The type is Undefined.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, skill and language. The type is Undefined.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and skill. Language is Nothing.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageReceived(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and language. Skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and skill under the Initialized state.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and language under the Initialized state.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type, skill and language under the Initialized state.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language with Undefined type and Initialized state.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Just two AverageReceived overloads take a bound, and neither takes lower, so lower is 0.
    ''' Called with Integer.MaxValue, this form forwards the same values as the five-filter form
    ''' without a bound.
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                             ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceived(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Upper bound only. AverageReceived(Integer.MaxValue) is equivalent to AverageReceived().
    ''' </summary>
    Public Overloads Function AverageReceived(ByVal upper As Integer) As Double
        Return getAverageReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

#End Region

End Class
