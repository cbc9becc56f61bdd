' Computes received-conversation rates, and forwards maximum-rate queries, for a statistics
' object. Each query can be filtered by any mix of time stamp, conversation state, conversation
' type, skill, language and a lower/upper histogram bound. Each ReceivedRate overload fills the
' filters it does not take with fixed defaults: Nothing for time stamp, skill and language,
' ConversationState.Initialized for state, ConversationType.Undefined for type, and 0 for lower
' where no lower is taken. It then calls getReceivedRate, which returns a value from the shared
' ReceivedRateResults cache or computes one from the entries that getResultData returns. The
' MaxReceivedRate overloads use the same defaults but pass every call to getMaxReceivedRate, with
' Integer.MaxValue as the upper bound unless a caller gives one.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports Microsoft.VisualBasic.CompilerServices
Imports MimeKit
Imports OEMSettings
Imports ProtoBuf
Imports System
Imports System.Collections.Concurrent
Imports System.Diagnostics.CodeAnalysis
Imports System.Linq
Imports wellevex.EMail.MessageFormats

Partial Public Class RealtimeConversationStatistics

    ''' <summary>
    ''' First of the overloads that take only an upper bound: lower is always 0 here, so the
    ''' histogram is read from 0 up to upper. The omitted type goes in as ConversationType.Undefined
    ''' and becomes part of the cache key. A later call that passes Undefined explicitly, with the
    ''' other arguments equal, therefore returns the same cached value.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal conversationState As ConversationState,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill without language: language is sent as Nothing. When the other arguments match, this
    ''' call shares its cache entry with the seven-argument overload called with language Nothing
    ''' and lower 0.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same shape as the previous overload with the filters swapped: skill is Nothing and language
    ''' is kept. Struct_Skill and Struct_Language are different parameter types, so the type of the
    ''' fourth argument decides which of the two overloads is called.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With no state parameter, ConversationState.Initialized is the state filter. Leaving the
    ''' state out and asking for Initialized explicitly produce the same key, so they give the same
    ''' result.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language counterpart of the previous overload: state is held at Initialized and skill at
    ''' Nothing.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Equivalent to the seven-argument overload with state Initialized and lower 0, so both reach
    ''' the same cache entry for equal inputs.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type left out: ConversationType.Undefined stands in for it, while time stamp, skill and
    ''' language pass through unchanged.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here on the time stamp is omitted and Nothing is sent instead. The key then carries
    ''' Nothing, so a result for an unspecified time stamp is cached apart from any result for a
    ''' concrete time stamp.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only a state and an upper bound; every other filter takes its default value.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type-only filter, with the state held at Initialized and the range fixed at 0 to upper.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill-only filter; time stamp, type and language are at their defaults.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language-only filter; the skill slot is Nothing, so entries are not narrowed by skill
    ''' through this overload.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type together, with skill and language both Nothing.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and skill; the type is Undefined, as in every overload without a type parameter.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState,
                                 ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language. Of the five filters, only the type keeps its default here.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' All filters except time stamp and language. Language Nothing is stored in the key, so this
    ''' result is cached separately from any call that names a language.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' No state parameter, so these type-based overloads always use Initialized; a different state
    ''' requires an overload that takes one.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function ReceivedRate(ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter except time stamp and state; the state used is Initialized.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language only; the key matches the seven-argument form with Nothing, Initialized
    ''' and Undefined in the other filter slots.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The only ReceivedRate overload that passes all seven values through unchanged. Every other
    ''' overload is this call with some arguments replaced by defaults, so it is the one to use when
    ''' each filter needs a value that is not the default.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' An argument list of exactly two Integers matches this overload. It applies no filters and
    ''' reads the histogram between lower and upper. An explicit lower of 0 gives the same key as
    ''' the filterless forms that take only upper.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal lower As Integer,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here on every overload takes an explicit lower bound. Both bounds reach Received and
    ''' both are stored in the key, so for the same filters the ranges 0–10 and 1–10 are computed
    ''' and cached separately.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal lower As Integer,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and state with an explicit range; the type, skill and language slots take their
    ''' defaults.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal conversationState As ConversationState,
                                 ByVal lower As Integer,
                                 ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and type; the state falls back to Initialized.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill with bounds. A call with lower 0 here shares its cached value with any
    ''' other overload that forwards the same seven values.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal skill As Struct_Skill,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and type with bounds; skill and language are Nothing.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and skill; the type is Undefined and the language Nothing.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal conversationState As ConversationState,
                                 ByVal skill As Struct_Skill,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal conversationState As ConversationState,
                                 ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters but the type; ConversationType.Undefined fills that slot in the key.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal conversationState As ConversationState,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill; only language takes its default.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill; with no state parameter the state is Initialized.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language; only the state is defaulted, to Initialized.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function ReceivedRate(ByVal timeStamp As TimeStamp,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Same as the seven-argument overload with the time stamp replaced by Nothing.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State with bounds and no time stamp; time stamp, skill and language are Nothing, and the
    ''' type is Undefined.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type with bounds; the state is Initialized.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationType As ConversationType,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill with bounds; the result is cached under Nothing for time stamp and language.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal skill As Struct_Skill,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function ReceivedRate(ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type with bounds, no other filter.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and skill with bounds; the type is Undefined.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState,
                                 ByVal skill As Struct_Skill,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState,
                                 ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with bounds; the time stamp and type are at their defaults.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill with bounds; language is Nothing.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function ReceivedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill with bounds, with the state at Initialized.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function ReceivedRate(ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language with bounds.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal conversationType As ConversationType,
                                 ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Last ReceivedRate overload: skill and language with bounds. Every other slot takes its
    ''' default, so the key differs from the filterless bounded call only in these two fields.
    ''' </summary>
    Public Overloads Function ReceivedRate(ByVal skill As Struct_Skill,
                                 ByVal language As Struct_Language,
                                 ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker for every ReceivedRate overload; it stores one result per distinct combination
    ''' of its seven arguments. The first call for a key asks getResultData for the matching entries
    ''' and computes the rate. Later calls with an equal key return the stored value without calling
    ''' getResultData again. Any exception is logged and turned into 0.0, so a caller cannot tell a
    ''' failure from a range with no entries.
    ''' </summary>
    Private Function getReceivedRate(ByVal timeStamp As TimeStamp,
                                     ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
        Try
            Dim value As Double
            ' The bounds are stored in the key along with the filters because the same entries
            ' give different sums for different histogram ranges. A key without them would return
            ' a rate computed for another range.
            Dim key = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit the stored value is returned directly. This method never removes or
            ' refreshes an entry, so once a rate is stored it is reused for that key.
            If Not ReceivedRateResults.TryGetValue(key, value) Then
                ' getResultData is given the whole key, bounds included. Its result is used as a
                ' collection through Count and as key/value pairs whose Value exposes
                ' OutcomeHistogram.
                Dim entries = getResultData(key)

                ' Guard for an empty result: with no entries the divisor would be zero, so the
                ' rate is set to 0.0 instead.
                If entries.Count > 0 Then
                    ' Each entry contributes OutcomeHistogram.Received(lower, upper), and the sum
                    ' is divided by Count times StatisticsConfiguration.EntryWidth. Example: three
                    ' entries returning 4, 6 and 2 sum to 12; with an entry width of 60 the rate
                    ' is 12 / (3 * 60) = 0.0667. The VB / operator does not truncate, so the
                    ' fraction is kept.
                    value = entries.Sum(Function(p) p.Value.OutcomeHistogram.Received(lower, upper)) / (entries.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' This zero is also cached below, so later calls for this key keep returning
                    ' 0.0 without asking getResultData again.
                    value = 0.0
                End If

                ' The update function ignores the existing value. If another caller stored a
                ' result for this key between the lookup and this line, it is overwritten with the
                ' value just computed. Either way this call returns its own value.
                ReceivedRateResults.AddOrUpdate(key, value, Function(e, o) value)
            End If
            Return value
        Catch ex As Exception
            ' Errors from building the key, getResultData, the histogram or the cache are logged
            ' and swallowed. The exception skips AddOrUpdate, so nothing is stored for that key
            ' and the next call computes it again.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception, since the normal path returns inside the Try.
        Return 0.0
    End Function

    ''' <summary>
    ''' MaxReceivedRate passes the same seven-argument shape as getReceivedRate to
    ''' getMaxReceivedRate. Overloads without an upper parameter pass lower 0 and upper
    ''' Integer.MaxValue, the widest range an Integer bound allows.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No parameters: every filter at its default and the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function MaxReceivedRate() As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and state; the type is Undefined and skill and language are Nothing.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and type, with skill and language left as Nothing.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState,
                                    ByVal conversationType As ConversationType) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState,
                                    ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' All filters but language, over the full range.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                    ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language; with no state parameter the state is Initialized.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp, which is passed as Nothing.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The single-argument forms are told apart only by parameter type: state, type, skill,
    ''' language or, further down, an Integer upper bound.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal conversationState As ConversationState) As Double
        Return getMaxReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal conversationType As ConversationType) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal skill As Struct_Skill) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
        Return getMaxReceivedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal conversationState As ConversationState,
                                    ByVal skill As Struct_Skill) As Double
        Return getMaxReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal conversationState As ConversationState,
                                    ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language; the type slot is Undefined.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill) As Double
        Return getMaxReceivedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                    ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxReceivedRate(ByVal conversationType As ConversationType,
                                    ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language, with the state at Initialized.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language only; the last MaxReceivedRate overload without a bound.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here MaxReceivedRate also takes an upper bound, while lower stays 0.
    ''' MaxReceivedRate(Integer.MaxValue) therefore forwards exactly the same arguments as the
    ''' parameterless overload.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                                    ByVal upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' A lone Integer argument binds to upper here and applies no filter.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal upper As Integer) As Double
        Return getMaxReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and state with an upper bound; the type is Undefined.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState,
                                    ByVal upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                    ByVal upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal skill As Struct_Skill,
                                    ByVal upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal language As Struct_Language,
                                    ByVal upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and type with an upper bound; skill and language are Nothing.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState, ByVal conversationType As ConversationType,
                                    ByVal upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Last overload: time stamp, state, skill and upper. The type is Undefined, language is
    ''' Nothing and lower is 0.
    ''' </summary>
    Public Function MaxReceivedRate(ByVal timeStamp As TimeStamp,
                                    ByVal conversationState As ConversationState,
                                    ByVal skill As Struct_Skill,
                                    ByVal upper As Integer) As Double
        Return getMaxReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

End Class
