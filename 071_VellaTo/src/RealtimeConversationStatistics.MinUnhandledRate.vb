' Computes the minimum unhandled rate for a filtered set of realtime conversation statistics
' entries, and gives a large set of overloads for it and for the average unhandled rate. Each
' overload fills in defaults for the criteria the caller leaves out and forwards to one private
' worker per statistic. The defaults are: Nothing for time stamp, skill and language; Initialized
' for conversation state; Undefined for conversation type; 0 for the lower bound; and
' Integer.MaxValue for the upper bound of average overloads that take none. getMinUnhandledRate
' looks first in the MinUnhandledRateResults cache. On a miss it filters entries through
' getResultData, computes the rate, and stores it under a key built from all seven arguments.
' Exceptions are logged and reported as 0.
Imports wellevex.CoreLib
Imports wellevex.DataFlow
Imports VellaTo.GeneralDefinitions
Imports RentaRen
Imports DevExpress.XtraScheduler

Partial Public Class RealtimeConversationStatistics

#Region "Caches"
#End Region

#Region "Configuration"


#End Region

#Region "Public"

#Region "Minimum unhandled rates"

    ''' <summary>
    ''' Filters by conversation type with an upper bound only. This is the same as calling the
    ''' seven-argument overload with (Nothing, Initialized, conversationType, Nothing, Nothing, 0,
    ''' upper), so it shares that call's cache entry.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationType As ConversationType,
                                               upper As Integer) As Double

        ' Initialized stands in for an omitted state. Passing Initialized explicitly through
        ' another overload therefore gives the worker identical arguments and the same result.
        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Skill filter plus upper bound. Conversation type falls back to Undefined, the same value the
    ''' worker receives whenever a caller gives no type.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(skill As Struct_Skill,
                                               upper As Integer) As Double

        ' The lower bound is fixed at 0, so the histogram range runs from 0 to upper.
        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Language filter plus upper bound. Time stamp and skill are sent as Nothing, and the lower
    ''' bound is 0.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(language As Struct_Language,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Conversation state and type with an upper bound. Only skill, language and time stamp take
    ''' their defaults here.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               conversationType As ConversationType,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' State and skill with an upper bound. Type is Undefined and language is Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               skill As Struct_Skill,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' State and language with an upper bound. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               language As Struct_Language,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' State, skill and language with an upper bound. Of the filters, only conversation type is
    ''' defaulted, to Undefined.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               skill As Struct_Skill,
                                               language As Struct_Language,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' State, type and skill with an upper bound. Language is sent as Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               conversationType As ConversationType,
                                               skill As Struct_Skill,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' State, type and language with an upper bound. Skill is sent as Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               conversationType As ConversationType,
                                               language As Struct_Language,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Type and skill with an upper bound. State defaults to Initialized and language to Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationType As ConversationType,
                                               skill As Struct_Skill,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Type and language with an upper bound. State defaults to Initialized and skill to Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationType As ConversationType,
                                               language As Struct_Language,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Type, skill and language with an upper bound. State defaults to Initialized and the time
    ''' stamp to Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationType As ConversationType,
                                               skill As Struct_Skill,
                                               language As Struct_Language,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Skill and language with an upper bound. State is Initialized and type is Undefined.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(skill As Struct_Skill,
                                               language As Struct_Language,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Full form that passes every argument through unchanged. Every other MinUnhandledRate
    ''' overload is shorthand for this call with some arguments replaced by the defaults listed
    ''' above.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               conversationState As GeneralEnums.ConversationState,
                                               conversationType As ConversationType,
                                               skill As Struct_Skill,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        ' Nothing is checked before forwarding, so lower above upper or negative bounds go
        ' straight to the cache key and to OutcomeHistogram.Unhandled.
        Return getMinUnhandledRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Bounds only, with every filter defaulted. Example: MinUnhandledRate(5, 20) becomes (Nothing,
    ''' Initialized, Undefined, Nothing, Nothing, 5, 20).
    ''' </summary>
    Public Overloads Function MinUnhandledRate(lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp and both bounds. All other filters take their defaults.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state and both bounds. Type is Undefined and skill and language are Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               conversationState As GeneralEnums.ConversationState,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, type and both bounds. State falls back to Initialized.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               conversationType As ConversationType,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, skill and both bounds. State is Initialized, type is Undefined and language is
    ''' Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               skill As Struct_Skill,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, language and both bounds. State is Initialized, type is Undefined and skill is
    ''' Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state, type and both bounds. Skill and language are sent as Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               conversationState As GeneralEnums.ConversationState,
                                               conversationType As ConversationType,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state, skill and both bounds. Type is Undefined and language is Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               conversationState As GeneralEnums.ConversationState,
                                               skill As Struct_Skill,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state, language and both bounds. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               conversationState As GeneralEnums.ConversationState,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state, skill, language and both bounds. Only the conversation type is defaulted,
    ''' to Undefined.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               conversationState As GeneralEnums.ConversationState,
                                               skill As Struct_Skill,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state, type, skill and both bounds. Only language is defaulted, to Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               conversationState As GeneralEnums.ConversationState,
                                               conversationType As ConversationType,
                                               skill As Struct_Skill,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state, type, language and both bounds. Only skill is defaulted, to Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               conversationState As GeneralEnums.ConversationState,
                                               conversationType As ConversationType,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, type, skill and both bounds. State is Initialized and language is Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               conversationType As ConversationType,
                                               skill As Struct_Skill,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, type, language and both bounds. State is Initialized and skill is Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               conversationType As ConversationType,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, type, skill, language and both bounds. Only the state is defaulted, to
    ''' Initialized.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               conversationType As ConversationType,
                                               skill As Struct_Skill,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, skill, language and both bounds. State is Initialized and type is Undefined.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(timeStamp As TimeStamp,
                                               skill As Struct_Skill,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Every filter except the time stamp, with both bounds. The time stamp is sent as Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               conversationType As ConversationType,
                                               skill As Struct_Skill,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' State and both bounds. Type is Undefined, and time stamp, skill and language are Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Type and both bounds. State is Initialized, and time stamp, skill and language are Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationType As ConversationType,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Skill and both bounds. State is Initialized, type is Undefined, and time stamp and language
    ''' are Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(skill As Struct_Skill,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Language and both bounds. State is Initialized, type is Undefined, and time stamp and skill
    ''' are Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' State, type and both bounds. Time stamp, skill and language are Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               conversationType As ConversationType,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' State, skill and both bounds. Type is Undefined, and time stamp and language are Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               skill As Struct_Skill,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' State, language and both bounds. Type is Undefined, and time stamp and skill are Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' State, skill, language and both bounds. Type is Undefined and the time stamp is Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               skill As Struct_Skill,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' State, type, skill and both bounds. Time stamp and language are Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               conversationType As ConversationType,
                                               skill As Struct_Skill,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' State, type, language and both bounds. Time stamp and skill are Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                               conversationType As ConversationType,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Type, skill and both bounds. State is Initialized, and time stamp and language are Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationType As ConversationType,
                                               skill As Struct_Skill,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Type, language and both bounds. State is Initialized, and time stamp and skill are Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationType As ConversationType,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Type, skill, language and both bounds. State is Initialized and the time stamp is Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(conversationType As ConversationType,
                                               skill As Struct_Skill,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Skill, language and both bounds. State is Initialized, type is Undefined and the time stamp
    ''' is Nothing.
    ''' </summary>
    Public Overloads Function MinUnhandledRate(skill As Struct_Skill,
                                               language As Struct_Language,
                                               lower As Integer,
                                               upper As Integer) As Double

        Return getMinUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

    End Function

#End Region

#Region "Average unhandled rates"

    ''' <summary>
    ''' Full filter set without bounds. No AverageUnhandledRate overload accepts a lower bound:
    ''' every one of them passes 0. Overloads without an upper bound pass Integer.MaxValue, the
    ''' widest range an Integer allows.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   conversationType As ConversationType,
                                                   skill As Struct_Skill,
                                                   language As Struct_Language) As Double

        ' Overloads in this group that take no upper send 0 and Integer.MaxValue. Explicitly
        ' passing upper = Integer.MaxValue to an upper-taking overload is therefore the same call.
        Return getAverageUnhandledRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' No arguments. Every filter takes its default and the range is 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate() As Double

        Return getAverageUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp only. Every other filter is defaulted and the range is unbounded above.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp and state. Type is Undefined, and skill and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp and type. State is Initialized, and skill and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationType As ConversationType) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp and skill. State is Initialized, type is Undefined and language is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   skill As Struct_Skill) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp and language. State is Initialized, type is Undefined and skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, state and type. Skill and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   conversationType As ConversationType) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, state and skill. Type is Undefined and language is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   skill As Struct_Skill) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, state and language. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language. Type is Undefined.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   skill As Struct_Skill,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill. Language is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   conversationType As ConversationType,
                                                   skill As Struct_Skill) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, state, type and language. Skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   conversationType As ConversationType,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, type and skill. State is Initialized and language is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationType As ConversationType,
                                                   skill As Struct_Skill) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, type and language. State is Initialized and skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationType As ConversationType,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language. State is Initialized.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationType As ConversationType,
                                                   skill As Struct_Skill,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, skill and language. State is Initialized and type is Undefined.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   skill As Struct_Skill,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Every filter except the time stamp, which is sent as Nothing, with the full 0 to
    ''' Integer.MaxValue range.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                                   conversationType As ConversationType,
                                                   skill As Struct_Skill,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' State only. Type is Undefined, and time stamp, skill and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState) As Double

        Return getAverageUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Type only. State is Initialized, and time stamp, skill and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationType As ConversationType) As Double

        Return getAverageUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Skill only. State is Initialized, type is Undefined, and time stamp and language are
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(skill As Struct_Skill) As Double

        Return getAverageUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Language only. State is Initialized, type is Undefined, and time stamp and skill are
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(language As Struct_Language) As Double

        Return getAverageUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' State and type. Time stamp, skill and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                                   conversationType As ConversationType) As Double

        Return getAverageUnhandledRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' State and skill. Type is Undefined, and time stamp and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                                   skill As Struct_Skill) As Double

        Return getAverageUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' State and language. Type is Undefined, and time stamp and skill are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' State, skill and language. Type is Undefined and the time stamp is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                                   skill As Struct_Skill,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' State, type and skill. Time stamp and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                                   conversationType As ConversationType,
                                                   skill As Struct_Skill) As Double

        Return getAverageUnhandledRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' State, type and language. Time stamp and skill are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationState As GeneralEnums.ConversationState,
                                                   conversationType As ConversationType,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Type and skill. State is Initialized, and time stamp and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationType As ConversationType,
                                                   skill As Struct_Skill) As Double

        Return getAverageUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Type and language. State is Initialized, and time stamp and skill are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationType As ConversationType,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Type, skill and language. State is Initialized and the time stamp is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(conversationType As ConversationType,
                                                   skill As Struct_Skill,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Skill and language. State is Initialized, type is Undefined and the time stamp is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(skill As Struct_Skill,
                                                   language As Struct_Language) As Double

        Return getAverageUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Full filter set with a caller-chosen upper bound. The lower bound is still fixed at 0.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   conversationType As ConversationType,
                                                   skill As Struct_Skill,
                                                   language As Struct_Language,
                                                   upper As Integer) As Double

        ' upper is forwarded unchecked, so a negative value yields a range whose upper end lies
        ' below its lower end of 0.
        Return getAverageUnhandledRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Upper bound only. Every filter is defaulted.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(upper As Integer) As Double

        Return getAverageUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp and upper bound. All other filters are defaulted.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   upper As Integer) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state and upper bound. Type is Undefined, and skill and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   upper As Integer) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, type and upper bound. State is Initialized, and skill and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationType As ConversationType,
                                                   upper As Integer) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, skill and upper bound. State is Initialized, type is Undefined and language is
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   skill As Struct_Skill,
                                                   upper As Integer) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, language and upper bound. State is Initialized, type is Undefined and skill is
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   language As Struct_Language,
                                                   upper As Integer) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state, type and upper bound. Skill and language are Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   conversationType As ConversationType,
                                                   upper As Integer) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state, skill and upper bound. Type is Undefined and language is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   skill As Struct_Skill,
                                                   upper As Integer) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state, language and upper bound. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   language As Struct_Language,
                                                   upper As Integer) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state, skill, language and upper bound. Type is Undefined.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   skill As Struct_Skill,
                                                   language As Struct_Language,
                                                   upper As Integer) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state, type, skill and upper bound. Language is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   conversationType As ConversationType,
                                                   skill As Struct_Skill,
                                                   upper As Integer) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state, type, language and upper bound. Skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationState As GeneralEnums.ConversationState,
                                                   conversationType As ConversationType,
                                                   language As Struct_Language,
                                                   upper As Integer) As Double

        Return getAverageUnhandledRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, type, skill and upper bound. State is Initialized and language is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationType As ConversationType,
                                                   skill As Struct_Skill,
                                                   upper As Integer) As Double

        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, type, language and upper bound. State is Initialized and skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageUnhandledRate(timeStamp As TimeStamp,
                                                   conversationType As ConversationType,
                                                   language As Struct_Language,
                                                   upper As Integer) As Double

        ' This is the last average overload. Unlike the minimum group, the average group has no
        ' overload that sets the lower bound.
        Return getAverageUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)

    End Function

#End Region

#End Region

#Region "Private"

#Region "Minimum unhandled rates"

    ''' <summary>
    ''' This is the single worker behind every MinUnhandledRate overload. It never removes or
    ''' refreshes a cache entry: once a value is stored, later calls with a key the dictionary
    ''' treats as equal return it without calling getResultData again. The update delegate given to
    ''' AddOrUpdate returns this call's Result, so if another caller stored a value for the same key
    ''' between the lookup and the store, it is overwritten by this computation.
    ''' </summary>
    Private Function getMinUnhandledRate(timeStamp As TimeStamp,
                                         conversationState As GeneralEnums.ConversationState,
                                         conversationType As ConversationType,
                                         skill As Struct_Skill,
                                         language As Struct_Language,
                                         lower As Integer,
                                         upper As Integer) As Double


        ' Lookup, filtering, the aggregate and the store all sit inside this Try. Any exception
        ' ends in the Catch, which logs it and falls through to the final return of 0.
        Try

            ' Result is filled either by TryGetValue on a cache hit or by the computation on a
            ' miss. Whichever path ran is what gets returned.
            Dim Result As Double

            ' The key carries all seven arguments, both bounds included. Requests with the same
            ' filters but different ranges are therefore cached separately, for example lower 0
            ' and upper 30 versus lower 0 and upper 60. Overloads that supply default values build
            ' the same arguments as explicit calls with those values.
            Dim CacheKey As CacheKeyWithBounds = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            'try to get it from the cache
            If MinUnhandledRateResults.TryGetValue(CacheKey, Result) = False Then

                ' getResultData receives the whole key, so the filtering follows the same seven
                ' values that identify the cache entry. For each selected entry,
                ' OutcomeHistogram.Unhandled(lower, upper) is evaluated, the smallest value is
                ' taken, and that value is divided by the entry count times
                ' StatisticsConfiguration.EntryWidth. VB's "/" always gives a Double, even with
                ' integer operands. Example: three entries with unhandled counts 4, 6 and 10 and
                ' an EntryWidth of 60 give 4 / (3 * 60) ≈ 0.0222. An empty selection yields 0,
                ' which is cached like any other result.
                Dim Results As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))

                'get the filtered items
                Results = getResultData(CacheKey)

                'if any results are available
                If Results.Count > 0 Then

                    'get the weighted minimum unhandled rate
                    Result = Results.Min(Function(value As KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) value.Value.OutcomeHistogram.Unhandled(lower, upper)) / (Results.Count * StatisticsConfiguration.EntryWidth)

                Else

                    'no results, choose a value
                    Result = 0R

                End If

                'add it to the cache
                MinUnhandledRateResults.AddOrUpdate(CacheKey, Result, Function(value1 As CacheKeyWithBounds, value2 As Double) Result)

            End If

            'return the possibly cached minimum unhandled rate
            Return Result

        Catch ex As Exception

            'log the exception
            GeneralTrace.Trace.Error(ex)

        End Try

        ' This line is reached only after the Catch. It returns the same 0 as an empty selection,
        ' so callers cannot tell a failure from an absence of data. If the failure happened before
        ' AddOrUpdate, no entry was stored, and the next call with the same key recomputes.
        Return 0R

    End Function

#End Region

#End Region

End Class
