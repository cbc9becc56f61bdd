' Counts transferred conversations for a slice of the realtime statistics and caches each count.
' The slice is chosen by timestamp, conversation state, conversation type, skill, language and a
' lower/upper range. Every public Transferred overload fills the filters it omits with fixed
' defaults (timestamp Nothing, state Initialized, type Undefined, skill and language Nothing,
' lower 0) and forwards all seven values to getTransferred. getTransferred keys TransferredResults
' on those seven values: a hit returns the stored count, and a miss sums each matching entry's
' outcome histogram from getResultData and stores the total. AverageTransferred overloads use the
' same defaults, pass lower 0 and upper Integer.MaxValue unless an upper is given, and forward to
' getAverageTransferred.
Imports wellevex.Msg
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Collections.Concurrent
Imports VellaTo.ConversationEvents

Partial Public Class RealtimeConversationStatistics

#Region "Count Statistics"

#Region "TransferredResults"

#Region "Transferred"

#Region "TimeStamp Overloads"

    ''' <summary>
    ''' Timestamped counts with lower fixed at 0, so upper is the only bound the caller sets here;
    ''' filters not named take the family's defaults. For example, Transferred(ts, 10) and
    ''' Transferred(ts, 0, 10) both pass ts, Initialized, Undefined, Nothing, Nothing, 0, 10, so
    ''' they build keys from identical values and read the same cached count.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only the state varies here. Passing GeneralEnums.ConversationState.Initialized yields
    ''' exactly the arguments of the overload above, so both calls land on one cache entry.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' ConversationType.Undefined is what every overload substitutes when no type is given, so
    ''' passing Undefined here gives the same key as leaving the type out.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill goes into the fourth slot of getTransferred while language stays Nothing; the slot
    ''' order must match getTransferred's parameter list or a different slice would be keyed and
    ''' fetched.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language goes into the fifth slot and skill into the fourth as Nothing; swapping them would
    ''' build a different key without any compile error if both arguments were Nothing.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

#Region "Two Parameters"

    ''' <summary>
    ''' Two-filter variants keep getTransferred's slot order (state, type, skill, language) and fill
    ''' each omitted slot with its default, so each is equal to the seven-argument overload called
    ''' with those defaults and lower 0.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State plus skill; the type slot gets Undefined, the same default the single-filter overloads
    ''' use, so keys stay comparable across the family.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State plus language, with type Undefined and skill Nothing in between.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Three filters with only the type left at Undefined; lower remains 0.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and skill; only language is defaulted to Nothing.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and language; skill is passed as Nothing in the fourth slot.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With no state argument, GeneralEnums.ConversationState.Initialized is supplied, matching
    ''' every other overload that omits the state.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type plus language, state at Initialized and skill Nothing.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Three filters without a state; the state defaults to Initialized.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language only; state and type take their defaults.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

#End Region

#End Region

    ''' <summary>
    ''' This overload and those following up to the next region pass Nothing as the timestamp, so
    ''' their keys differ from any timestamped call even when the other six values match; which
    ''' entries Nothing selects is up to getResultData.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' No timestamp and only the state set; lower 0 with the caller's upper.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed, type only; Transferred(Undefined, 10) builds the same values as
    ''' Transferred(Initialized, 10) in the overload above, because both reduce to all defaults.
    ''' </summary>
    Public Overloads Function Transferred(conversationType As ConversationType, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed skill count, bounded above by upper.
    ''' </summary>
    Public Overloads Function Transferred(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed language count, bounded above by upper.
    ''' </summary>
    Public Overloads Function Transferred(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

#Region "Two Parameters"

    ''' <summary>
    ''' Untimed two-filter variants follow the same slot order and defaults as the timestamped ones,
    ''' with Nothing in the timestamp slot.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed state plus skill; type Undefined, language Nothing.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed state plus language; type Undefined, skill Nothing.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed state, skill and language with type Undefined.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed state, type and skill with language Nothing.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed state, type and language with skill Nothing.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed type plus skill; state falls back to Initialized.
    ''' </summary>
    Public Overloads Function Transferred(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed type plus language; state Initialized, skill Nothing.
    ''' </summary>
    Public Overloads Function Transferred(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed type, skill and language; state Initialized.
    ''' </summary>
    Public Overloads Function Transferred(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed skill and language; state and type at their defaults.
    ''' </summary>
    Public Overloads Function Transferred(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

#End Region

    ''' <summary>
    ''' The only Transferred overload where the caller chooses all seven values; each other overload
    ''' is this call with some values replaced by the defaults.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Bounds only: every filter at its default and a Nothing timestamp. Transferred(0, 10)
    ''' therefore reads the same entry as Transferred(GeneralEnums.ConversationState.Initialized,
    ''' 10).
    ''' </summary>
    Public Overloads Function Transferred(lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

#Region "TimeStamp Overloads"

    ''' <summary>
    ''' The timestamped overloads from here on take an explicit lower as well; passing lower 0
    ''' reproduces the key of the matching upper-only overload.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state and both bounds; remaining filters at their defaults.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type and both bounds.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, skill and both bounds.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, language and both bounds.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

#Region "Two Parameters"

    ''' <summary>
    ''' Timestamp, state, type and both bounds; skill and language Nothing.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state, skill and both bounds; type Undefined.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state, language and both bounds; type Undefined, skill Nothing.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp with state, skill and language; only the type is defaulted.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp with state, type and skill; only language is defaulted.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp with state, type and language; skill passed as Nothing.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp with type and skill; state falls back to Initialized.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp with type and language; state Initialized and skill Nothing.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp with type, skill and language; state Initialized.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp with skill and language; state and type at their defaults.
    ''' </summary>
    Public Overloads Function Transferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Untimed counts with both bounds set by the caller; the timestamp slot is Nothing throughout
    ''' this group.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed state with both bounds.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed type with both bounds.
    ''' </summary>
    Public Overloads Function Transferred(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed skill with both bounds.
    ''' </summary>
    Public Overloads Function Transferred(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed language with both bounds.
    ''' </summary>
    Public Overloads Function Transferred(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

#Region "Two Parameters"

    ''' <summary>
    ''' Untimed state and type with both bounds; skill and language Nothing.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed state and skill with both bounds; type Undefined.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed state and language with both bounds.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed state, skill and language with both bounds; type Undefined.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed state, type and skill with both bounds; language Nothing.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed state, type and language with both bounds; skill Nothing.
    ''' </summary>
    Public Overloads Function Transferred(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed type and skill with both bounds; state Initialized.
    ''' </summary>
    Public Overloads Function Transferred(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed type and language with both bounds; state Initialized.
    ''' </summary>
    Public Overloads Function Transferred(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed type, skill and language with both bounds; state Initialized.
    ''' </summary>
    Public Overloads Function Transferred(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Untimed skill and language with both bounds; state and type defaulted.
    ''' </summary>
    Public Overloads Function Transferred(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Shared worker behind every Transferred overload. It checks TransferredResults first. On a
    ''' miss it asks getResultData for the entries matching the key, adds up each entry's
    ''' OutcomeHistogram.Transferred(lower, upper) and stores the total. Example: two matching
    ''' entries whose histograms report 3 and 5 for the range give 8, which is stored, so the next
    ''' call with the same seven values returns 8 without calling getResultData. Any exception is
    ''' logged and 0 is returned.
    ''' </summary>
    Private Function getTransferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
        language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        ' The Try spans the lookup, the fetch, the sum and the store. A failure in any of them
        ' reaches the Catch, and the caller receives 0, which looks the same as a real zero count.
        Try

            ' result is also the out argument of TryGetValue, so on a hit it already holds the
            ' cached count when the If body is skipped.
            Dim result As Integer
            ' All seven arguments are part of the key. Calls that differ only in lower or
            ' upper get separate cache entries.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' Once a value is stored this method never re-reads the entries for that key, so a hit
            ' returns the count as it stood when it was first computed.
            If TransferredResults.TryGetValue(key, result) = False Then
                ' getResultData receives the whole key, bounds included, and returns key/entry
                ' pairs; only each pair's Value is used below.
                Dim entries As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = getResultData(key)
                ' Count and Sum each enumerate entries. If getResultData returns a deferred
                ' sequence, it is evaluated twice, and both passes must see the same data for
                ' the total to match the check.
                If entries.Count > 0 Then
                    ' Each entry contributes its own histogram count for the same lower/upper
                    ' range. Enumerable.Sum over Integer values is checked, so a total above
                    ' Integer.MaxValue throws OverflowException, which the Catch logs; 0 is
                    ' returned and nothing is cached.
                    result = entries.Sum(Function(te) te.Value.OutcomeHistogram.Transferred(lower, upper))
                Else
                    ' An empty match yields 0, and that 0 is still stored below, so later
                    ' identical calls also skip getResultData.
                    result = 0
                End If
                ' The update function ignores the stored value v and returns this call's result.
                ' If another thread stored a count for the same key between the miss and this
                ' line, it is overwritten and the last computation wins.
                TransferredResults.AddOrUpdate(key, result, Function(k, v) result)
            End If
            ' Both the hit and the freshly computed path return from inside the Try.
            Return result
        Catch ex As Exception
            ' The error goes to the shared trace log and is not rethrown, so callers never see the
            ' exception.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception. Because the failed count was never stored, the next
        ' identical call runs the whole computation again.
        Return 0
    End Function

#Region "AverageTransferred"

    ''' <summary>
    ''' Full-filter average with no bound given: lower 0 and upper Integer.MaxValue are passed, the
    ''' widest Integer range starting at 0. The averaging itself happens in getAverageTransferred.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
        language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No arguments: no timestamp, every filter at its default and the 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function AverageTransferred() As Double
        Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

#Region "TimeStamp Overloads"

    ''' <summary>
    ''' Timestamped averages fill omitted filters with the same defaults the Transferred overloads
    ''' use.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp) As Double
        Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and state; type Undefined, skill and language Nothing.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Double
        Return getAverageTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and type; state falls back to Initialized.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and skill; skill goes into the fourth slot of getAverageTransferred.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and language; language goes into the fifth slot, skill stays Nothing.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

#Region "Two Parameters"

    ''' <summary>
    ''' Two-filter averages keep the slot order state, type, skill, language, and each omitted slot
    ''' gets its default.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return getAverageTransferred(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, state and skill; type Undefined.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, state and language; type Undefined, skill Nothing.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp with state, skill and language; only the type is defaulted.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp with state, type and skill; language Nothing.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageTransferred(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp with state, type and language; skill Nothing.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp with type and skill; state Initialized.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp with type and language; state Initialized, skill Nothing.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp with type, skill and language; state Initialized.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp with skill and language; state and type at their defaults.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#End Region

#End Region

    ''' <summary>
    ''' The untimed averages from here pass Nothing as the timestamp and keep the unbounded 0 to
    ''' Integer.MaxValue range.
    ''' </summary>
    Public Function AverageTransferred(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed, state only.
    ''' </summary>
    Public Function AverageTransferred(conversationState As GeneralEnums.ConversationState) As Double
        Return getAverageTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed, type only; state Initialized.
    ''' </summary>
    Public Function AverageTransferred(conversationType As ConversationType) As Double
        Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed, skill only.
    ''' </summary>
    Public Function AverageTransferred(skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed, language only.
    ''' </summary>
    Public Function AverageTransferred(language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

#Region "Two Parameters"

    ''' <summary>
    ''' Untimed state and type; skill and language Nothing.
    ''' </summary>
    Public Function AverageTransferred(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return getAverageTransferred(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed state and skill; type Undefined.
    ''' </summary>
    Public Function AverageTransferred(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageTransferred(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed state and language; type Undefined, skill Nothing.
    ''' </summary>
    Public Function AverageTransferred(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed state, skill and language; type Undefined.
    ''' </summary>
    Public Function AverageTransferred(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed state, type and skill; language Nothing.
    ''' </summary>
    Public Function AverageTransferred(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageTransferred(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed state, type and language; skill Nothing.
    ''' </summary>
    Public Function AverageTransferred(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed type and skill; state Initialized.
    ''' </summary>
    Public Function AverageTransferred(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed type and language; state Initialized.
    ''' </summary>
    Public Function AverageTransferred(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed type, skill and language; state Initialized.
    ''' </summary>
    Public Function AverageTransferred(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed skill and language; state and type at their defaults.
    ''' </summary>
    Public Function AverageTransferred(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#End Region

    ''' <summary>
    ''' The same full-filter average with a caller-chosen upper. Lower stays 0, so
    ''' AverageTransferred(ts, s, t, k, l, Integer.MaxValue) passes the same values as the unbounded
    ''' full-filter overload.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
            language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverageTransferred(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper only: no timestamp, all filters at their defaults, range 0 to upper.
    ''' </summary>
    Public Function AverageTransferred(upper As Integer) As Double
        Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

#Region "TimeStamp Overloads"

    ''' <summary>
    ''' Timestamp with an upper bound; other filters at their defaults, lower 0.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, upper As Integer) As Double
        Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, state and upper; type Undefined, skill and language Nothing.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
        Return getAverageTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type and upper; state Initialized.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, skill and upper; state Initialized, type Undefined, language Nothing.
    ''' </summary>
    Public Function AverageTransferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

#End Region

#End Region

#End Region

#End Region

End Class
