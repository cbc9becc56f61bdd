' Computes a transferred rate for conversation statistics, optionally filtered by time stamp,
' conversation state, conversation type, skill, language and a lower/upper bound pair. The many
' TransferredRate overloads only fill in values for the parameters a caller leaves out (no time
' stamp, state Initialized, type Undefined, no skill, no language, lower 0) and forward to
' getTransferredRate. getTransferredRate builds one cache key from all seven values. On a miss it
' pulls the matching entries through getResultData, averages their histogram Transferred values
' over EntryWidth, and stores the result in TransferredRateResults for later calls. The
' MaxTransferredRate overloads fill defaults the same way, with bounds 0 to Integer.MaxValue
' unless an upper bound is given, and forward to getMaxTransferredRate.
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "TransferredRate"

#Region "overloads"

    ''' <summary>
    ''' Filters by time stamp, state and language only. Type stays Undefined and skill is Nothing.
    ''' Like every overload that takes only upper, it fixes lower at 0, so (ts, state, lang, 5)
    ''' reaches getTransferredRate as bounds 0 and 5.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Same as the language-only form above, but the skill is also applied. Conversation type still
    ''' falls back to Undefined and lower to 0.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The caller chooses the type and skill here, so language is passed as Nothing, and the bounds
    ''' become 0 to upper.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language takes the skill slot's role in this variant: skill is Nothing, type and state come
    ''' from the caller, and lower is 0.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' There is no state parameter, so GeneralEnums.ConversationState.Initialized is used. That is
    ''' the same state every state-less overload in this file sends.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A state-less variant keyed on type and language. Initialized is used for state, Nothing for
    ''' skill and 0 for lower.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter except state is supplied. State falls back to Initialized, so this call and the
    ''' explicit form with Initialized share one cache entry.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The skill-and-language pair with a time stamp. Type is Undefined, state is Initialized and
    ''' lower is 0.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The first overload without a time stamp: Nothing is passed, so the cache key and
    ''' getResultData see no time stamp. All four category filters are supplied.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only the state is chosen. Every other filter takes its default, and the bounds run from 0 to
    ''' upper.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only the conversation type is chosen. Because state is Initialized and the rest are
    ''' defaults, the call with ConversationType.Undefined matches the (lower, upper) overload with
    ''' lower 0.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill-only filter with no time stamp. The key differs from the language-only form below only
    ''' in which struct slot is filled.
    ''' </summary>
    Public Function TransferredRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language-only filter with no time stamp. It pairs with the skill-only form above; the two
    ''' are told apart by parameter type.
    ''' </summary>
    Public Function TransferredRate(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type with no time stamp. Skill and language are Nothing and lower is 0.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and skill. Type falls back to Undefined and language to Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and language. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language without a time stamp or type. Type is filled with Undefined.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Everything but time stamp and language. Those two are passed as Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Everything but time stamp and skill. Those two are passed as Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill only. State becomes Initialized, and time stamp and language become Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and language only, with the same state and time stamp defaults as the type-and-skill
    ''' form.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language without a time stamp. This forwards the same key as the explicit
    ''' overload called with Nothing and Initialized.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language only. It is the last upper-only overload; from here on, callers pass both
    ''' bounds themselves.
    ''' </summary>
    Public Function TransferredRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The one overload with no defaults. Every other TransferredRate overload reduces to a call
    ''' equal to this one with some slots filled, so it shows the full parameter order
    ''' getTransferredRate expects.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Bounds only. Calling TransferredRate(0, n) builds the same cache key as
    ''' TransferredRate(Initialized, n) and TransferredRate(Undefined, n), so all three share one
    ''' stored value.
    ''' </summary>
    Public Function TransferredRate(ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus both bounds. The category filters are all at their defaults.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and an explicit lower bound. Type, skill and language take their defaults.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and type with explicit bounds. State is fixed at Initialized.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill with explicit bounds. Language is Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language with explicit bounds. Skill is Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and type with explicit bounds. Skill and language are passed as Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and skill. Type becomes Undefined and language Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and language. Type becomes Undefined and skill Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except type, which becomes Undefined. The bounds come from the caller.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except language, which is passed as Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' All filters except skill, which is passed as Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill. State is Initialized and language is Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and language. State is Initialized and skill is Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters but state, which becomes Initialized.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language with explicit bounds. Type is Undefined and state is
    ''' Initialized.
    ''' </summary>
    Public Function TransferredRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The full filter set without a time stamp. Nothing goes into the time stamp slot of the key.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State with explicit bounds. The other filters are defaults.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type with explicit bounds. State falls back to Initialized.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill with explicit bounds and no time stamp.
    ''' </summary>
    Public Function TransferredRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language with explicit bounds and no time stamp.
    ''' </summary>
    Public Function TransferredRate(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type with explicit bounds. Skill and language are Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and skill with explicit bounds. Type is Undefined.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and language with explicit bounds. Type is Undefined.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with explicit bounds. Only type and time stamp take defaults.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill with explicit bounds. Language and time stamp are Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and language with explicit bounds. Skill and time stamp are Nothing.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill with explicit bounds. State is Initialized.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type and language with explicit bounds. State is Initialized.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language with explicit bounds and no time stamp.
    ''' </summary>
    Public Function TransferredRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with explicit bounds. This is the final TransferredRate overload; type
    ''' and state take their defaults.
    ''' </summary>
    Public Function TransferredRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

    ''' <summary>
    ''' Shared worker for every TransferredRate overload. It returns a cached value when one exists.
    ''' Otherwise it computes the mean histogram Transferred value per entry, scaled by EntryWidth,
    ''' and caches that. On any exception it logs the error and returns 0, so a failure looks the
    ''' same to callers as an empty result set.
    ''' </summary>
    Private Function getTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Try
            Dim _result As Double
            ' All seven inputs go into the key, including lower and upper. The same filters with
            ' different bounds are therefore cached and computed separately, and a call that
            ' leaves out a filter shares an entry with one that passes the same default
            ' explicitly.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' A hit returns the stored value directly, so getResultData and the histogram sums run
            ' only the first time a given key is seen.
            If Not TransferredRateResults.TryGetValue(cacheKey, _result) Then
                ' getResultData receives the same key object used for the cache. Which entries it
                ' returns for a given time stamp, state, type, skill and language is decided
                ' there, not here.
                Dim data = getResultData(cacheKey)

                ' The empty case must be handled before dividing. Without this branch the divisor
                ' would be 0 and the division would not produce a usable rate.
                If data.Count > 0 Then
                    ' The Transferred values for the lower to upper range are summed across all
                    ' entries, then divided by entry count times EntryWidth. Example: three
                    ' entries giving 2, 4 and 6 with an EntryWidth of 60 give 12 / 180, which is
                    ' about 0.0667. Both operands are converted to Double, so the division is
                    ' never integer division.
                    _result = CDbl(data.Sum(Function(x) x.Value.OutcomeHistogram.Transferred(lower, upper))) / CDbl(data.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' No matching entries gives a rate of 0. That result is cached like any other,
                    ' so later calls with this key also return 0 without querying again.
                    _result = 0
                End If

                ' Adds the new value, or overwrites an entry written between the miss above and
                ' this line. In either case the cache ends up holding this call's result.
                TransferredRateResults.AddOrUpdate(cacheKey, _result, Function(key As CacheKeyWithBounds, oldvalue As Double)
                                                                          Return _result
                                                                      End Function)
            End If

            Return _result

        Catch ex As Exception
            ' The error is only logged, not rethrown. Execution falls through to the Return after
            ' the Try block.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Nothing converts to 0.0 for a Double return type. That is what callers receive when
        ' anything inside the Try throws.
        Return Nothing
    End Function

#End Region

#Region "MaxTransferredRate"

#Region "overloads"

    ''' <summary>
    ''' The full filter set without bounds. 0 to Integer.MaxValue is passed so that no lower or
    ''' upper limit narrows the range.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No arguments at all. Every filter is at its default and the bounds span 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MaxTransferredRate() As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp only, over the full bound range.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and state over the full range. Type, skill and language are defaults.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and type. State falls back to Initialized, as in the TransferredRate overloads.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and skill over the full range.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and language over the full range.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and type. Skill and language are Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and skill. Type is Undefined.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and language. Type is Undefined.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except type, which becomes Undefined.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except language, which is passed as Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except skill, which is passed as Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill. State is Initialized.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and language. State is Initialized.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except state, which becomes Initialized.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language. Type and state are defaults.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' All category filters with no time stamp, which is passed as Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State only. This takes the same parameter type as the TransferredRate(state, upper)
    ''' overload, but has no bound argument.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal conversationState As GeneralEnums.ConversationState) As Double
        Return getMaxTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type only, over the full bound range.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal conversationType As ConversationType) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill only, over the full bound range.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language only, over the full bound range.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type. Skill and language are Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
        Return getMaxTransferredRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and skill. Type is Undefined.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMaxTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and language. Type is Undefined.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language. Type is Undefined and there is no time stamp.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and skill. Language is Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMaxTransferredRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and language. Skill is Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill. State is Initialized.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and language. State is Initialized.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language with no time stamp.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language only, over the full bound range.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here on the caller sets upper while lower stays 0. This is the full filter set with an
    ''' upper bound, for example (ts, state, type, skill, lang, 10) forwards bounds 0 and 10.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' An Integer argument alone is read as the upper bound, not a filter. MaxTransferredRate(10)
    ''' forwards bounds 0 and 10 with every filter at its default.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal upper As Integer) As Double
        Return getMaxTransferredRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp with an upper bound. The category filters are defaults.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and an upper bound. Type, skill and language are defaults.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and an upper bound. State is Initialized.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and an upper bound. Language is Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, language and an upper bound. Skill is Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getMaxTransferredRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and an upper bound. This is the last MaxTransferredRate overload;
    ''' skill and language are Nothing.
    ''' </summary>
    Public Function MaxTransferredRate(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getMaxTransferredRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

#End Region

#End Region

End Class
