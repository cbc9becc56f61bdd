' Answers rejected-rate queries over realtime conversation statistics, filtered by any mix of
' timestamp, conversation state, conversation type, skill and language, plus a lower and upper
' bound passed to each entry's outcome histogram. The public MinRejectedRate overloads all forward
' to getMinRejectedRate, and the public AverageRejectedRate overloads all forward to
' getAverageRejectedRate. An omitted filter is filled with a fixed default: Nothing for timestamp,
' skill and language, ConversationState.Initialized for the state and ConversationType.Undefined
' for the type. getMinRejectedRate packs all seven arguments into a CacheKeyWithBounds and reuses
' a stored answer from MinRejectedRateResults when there is one. Otherwise it computes the answer
' from the entries getResultData returns for that key and stores it. Any exception is traced and
' the caller gets 0.
Imports ProtoBuf

Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports System.Collections.Concurrent

Partial Public Class RealtimeConversationStatistics

#Region "Member Variables"

#End Region

#Region "Public Functions"

#Region "MinRejectedRate Functions"

    ''' <summary>
    ''' Takes only an upper bound, and the lower bound is passed as Nothing, which Visual Basic
    ''' turns into 0 for an Integer parameter. The range therefore starts at 0, as in the
    ''' AverageRejectedRate overloads, while the conversation type still narrows the query.
    ''' </summary>
    Public Function MinRejectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        ' The timestamp is Nothing and the state is ConversationState.Initialized, the same
        ' defaults every other overload uses when those filters are left out.
        Return getMinRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Same as the previous overload with the type left at ConversationType.Undefined. Because
    ''' lower arrives as 0, this gives getMinRejectedRate exactly the arguments of
    ''' MinRejectedRate(skill, language, 0, upper).
    ''' </summary>
    Public Function MinRejectedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Full form: every filter and both bounds reach getMinRejectedRate unchanged. Each shorter
    ''' overload is this call with some arguments replaced by the defaults.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' lower and upper are used twice further down: once in the cache key and once in each
        ' entry's OutcomeHistogram.Rejected call. Two calls that differ only in their bounds are
        ' therefore computed and cached separately.
        Return getMinRejectedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Bounds only: no timestamp, skill or language, the state at Initialized and the type at
    ''' Undefined. The result depends only on the range and on what getResultData returns for such
    ''' an unfiltered key.
    ''' </summary>
    Public Function MinRejectedRate(ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Adds a timestamp to the bounds-only form, and every other filter keeps its default. The
    ''' overloads that follow combine the timestamp with one or more further filters.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Supplying a state here replaces the default ConversationState.Initialized. A caller who also
    ''' needs a type must use an overload that takes both, because the type stays Undefined here.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The type is given but the state stays Initialized, so passing ConversationState.Initialized
    ''' to the overload that takes both gives the same arguments.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill filter with a timestamp. Language is passed as Nothing, the same value an overload
    ''' without a language parameter uses everywhere in this class.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language counterpart of the skill overload above; skill is passed as Nothing.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state and type together, with skill and language left as Nothing.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The state and skill are kept while the type falls back to Undefined and the language to
    ''' Nothing.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Same pattern with a language instead of a skill.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the type, which stays ConversationType.Undefined.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the language, which is passed as Nothing.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the skill, which is passed as Nothing.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' No state parameter, so ConversationState.Initialized is substituted while the type and skill
    ''' are kept.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Everything but the state, which takes its Initialized default.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, skill and language, with the state and type at their defaults.
    ''' </summary>
    Public Function MinRejectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Without a timestamp the key carries Nothing in that slot, and getResultData receives it
    ''' through the key like any other filter value. The overloads from here on mirror the timestamp
    ''' ones above, minus the timestamp.
    ''' </summary>
    Public Function MinRejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State only, plus bounds; the type is Undefined and skill and language are Nothing.
    ''' </summary>
    Public Function MinRejectedRate(ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type only, plus bounds, with the state at Initialized.
    ''' </summary>
    Public Function MinRejectedRate(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill only, plus bounds.
    ''' </summary>
    Public Function MinRejectedRate(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language only, plus bounds.
    ''' </summary>
    Public Function MinRejectedRate(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type together; skill and language are Nothing.
    ''' </summary>
    Public Function MinRejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinRejectedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinRejectedRate(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language, with the type left Undefined.
    ''' </summary>
    Public Function MinRejectedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill, with the language Nothing.
    ''' </summary>
    Public Function MinRejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinRejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill, with the state at its Initialized default.
    ''' </summary>
    Public Function MinRejectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinRejectedRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language without a state or timestamp. Apart from its explicit lower bound,
    ''' this matches the first overload in this region.
    ''' </summary>
    Public Function MinRejectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with explicit bounds. With lower set to 0 it gives the same arguments as
    ''' the upper-only skill and language overload.
    ''' </summary>
    Public Function MinRejectedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getMinRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

#Region "AverageRejectedRate Functions"

    ''' <summary>
    ''' Average over the full filter set without bounds. The lower bound 0 and upper bound
    ''' Integer.MaxValue pass the widest non-negative Integer range on to getAverageRejectedRate.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No filters and the full range: the timestamp, skill and language are Nothing, the state is
    ''' Initialized and the type is Undefined.
    ''' </summary>
    Public Function AverageRejectedRate() As Double
        Return getAverageRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp only, with every other filter at its default and the range from 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads from here to the first upper-bound form all pin the range to 0 through
    ''' Integer.MaxValue, and differ only in which filters they forward.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, state and type; skill and language are Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except the type, which stays Undefined.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except the language.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill with a timestamp; the state falls back to Initialized.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, skill and language, with the state and type at their defaults.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the timestamp, which goes in as Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State only, over the full range.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal conversationState As ConversationState) As Double
        Return getAverageRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal conversationType As ConversationType) As Double
        Return getAverageRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal skill As Struct_Skill) As Double
        Return getAverageRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type without a timestamp; skill and language are Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
        Return getAverageRejectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
        Return getAverageRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and skill; the language is Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageRejectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language with the state defaulted to Initialized.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageRejectedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The upper-bound forms start here. The lower bound is always fixed at 0, unlike most
    ''' MinRejectedRate overloads, which let the caller choose it.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Passing Integer.MaxValue here gives getAverageRejectedRate exactly the arguments of the
    ''' parameterless AverageRejectedRate.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp plus upper bound; the other filters are defaulted as in the full-range group.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state and type with an upper bound.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' All filters except the type, with an upper bound.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type and skill with an upper bound, and the state at Initialized.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' All filters except the timestamp, with an upper bound and the lower bound at 0.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State with an upper bound; the type is Undefined and skill and language are Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type with an upper bound.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with an upper bound, and the type left Undefined.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and skill with an upper bound; the language is Nothing.
    ''' </summary>
    Public Function AverageRejectedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageRejectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

#End Region

#End Region

#Region "Private Functions"

#Region "MinRejectedRate Functions"

    ''' <summary>
    ''' Computes or fetches the smallest rejected count among the matching entries, scaled by the
    ''' number of entries and the configured entry width. Every public MinRejectedRate overload ends
    ''' here.
    ''' </summary>
    Private Function getMinRejectedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Any exception from the key, the cache, getResultData or the histogram is caught below.
        ' Nothing is written to the cache in that case, so a later identical call tries again.
        Try

            ' The key holds all seven arguments, including both bounds. Each distinct filter and
            ' range combination therefore gets its own slot in MinRejectedRateResults.
            Dim cacheKey As CacheKeyWithBounds = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' A Double starts at 0.0; TryGetValue overwrites it with the stored value on a hit.
            Dim result As Double
            ' On a hit the cached value is returned without calling getResultData, so the
            ' statistics are not scanned again for a key already answered.
            If Not MinRejectedRateResults.TryGetValue(cacheKey, result) Then
                'Funktion ausführen
                Dim entries As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = getResultData(cacheKey)

                ' Guards the division below: with no matching entries, the divisor entries.Count *
                ' EntryWidth would be 0.
                If entries.Count > 0 Then
                    ' Takes each entry's Rejected(lower, upper) count, keeps the smallest, and
                    ' divides it by the entry count times StatisticsConfiguration.EntryWidth.
                    ' Visual Basic's / always gives a Double, so integer operands are not
                    ' truncated. Example: three entries rejecting 4, 2 and 6 with EntryWidth 10
                    ' give 2 / (3 * 10) ≈ 0.0667.
                    result = entries.Min(Function(value) value.Value.OutcomeHistogram.Rejected(lower, upper)) / (entries.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' No matching entries gives 0. That 0 is stored like any other result, so
                    ' repeated calls with the same key return it from the cache.
                    result = 0
                End If

                'Ergebnis hinzufügen
                MinRejectedRateResults.AddOrUpdate(cacheKey, result, Function(k, v) result)
            End If

            'Rückgabewert übergeben
            Return result

        Catch ex As Exception
            'Fehler ist aufgetreten
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Reached only after an exception has been traced. Nothing converts to 0.0 for a Double,
        ' so a failure looks the same to the caller as a query with no matching entries.
        Return Nothing
    End Function

#End Region

#End Region

End Class
