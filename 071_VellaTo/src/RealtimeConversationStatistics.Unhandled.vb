' Sums the unhandled counts of the conversation statistics entries that match a set of filters,
' and also serves AverageUnhandled figures, through many public overloads. Each Unhandled overload
' fills the filters it omits with fixed defaults and forwards to getUnhandled: timeStamp, skill
' and language become Nothing, state becomes ConversationState.Initialized, type becomes
' ConversationType.Undefined and lower becomes 0. getUnhandled builds a CacheKeyWithBounds from
' all seven arguments and returns a total stored in UnhandledResults if there is one. Otherwise it
' gets matching entries from getResultData, sums OutcomeHistogram.Unhandled(lower, upper) over
' them, and stores the total. Each AverageUnhandled overload forwards to getAverageUnhandled with
' the same defaults, using bounds 0 and Integer.MaxValue unless an upper bound is given.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports RentaRen.Common.Caching
Imports ProtoBuf


Partial Public Class RealtimeConversationStatistics

#Region "Unhandled"

#Region "Equals"
    ''' <summary>
    ''' Upper-only form with an explicit state: lower is fixed at 0 and skill at Nothing.
    ''' Unhandled(s, t, lang, 10) therefore passes (Nothing, s, t, Nothing, lang, 0, 10), the same
    ''' arguments as the (state, type, language, lower, upper) overload called with lower 0.
    ''' </summary>
    Public Function Unhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The omitted state becomes ConversationState.Initialized and language becomes Nothing. With
    ''' upper 10 this gives the same seven arguments, and so the same key inputs, as the (type,
    ''' skill, lower, upper) overload with lower 0.
    ''' </summary>
    Public Function Unhandled(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same defaults as the skill form, with language filled and skill Nothing. Unhandled(t, lang,
    ''' 10) matches Unhandled(t, lang, 0, 10) argument for argument.
    ''' </summary>
    Public Function Unhandled(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only timeStamp, state and lower are defaulted here. Unhandled(t, sk, lang, 10) equals
    ''' Unhandled(t, sk, lang, 0, 10).
    ''' </summary>
    Public Function Unhandled(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' ConversationType.Undefined is passed for the omitted type, so this equals the (skill,
    ''' language, lower, upper) overload with lower 0.
    ''' </summary>
    Public Function Unhandled(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter and both bounds are forwarded unchanged, so this overload behaves exactly like
    ''' getUnhandled, including returning 0 after a logged exception.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function


#End Region

#Region "Wrappers"
    ''' <summary>
    ''' Bounds-only form with every filter at its default. Calls then differ only by lower and
    ''' upper, and (0, 5) and (1, 5) are computed and cached under separate keys.
    ''' </summary>
    Public Function Unhandled(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' timeStamp is the only filter passed through. With timeStamp Nothing this produces exactly
    ''' the arguments of the bounds-only overload.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Passing ConversationState.Initialized explicitly yields the same arguments as
    ''' Unhandled(timeStamp, lower, upper), since that is the value the shorter overload supplies.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Passing ConversationType.Undefined here likewise reproduces Unhandled(timeStamp, lower,
    ''' upper) exactly.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The second argument's static type decides which slot it fills. A Struct_Skill value lands
    ''' here in the skill slot, and language stays Nothing.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A Struct_Language value binds here and fills only the language slot. Skill stays Nothing,
    ''' and state and type take their defaults.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
#End Region

#Region "Unequals"
    ''' <summary>
    ''' State and type are both caller-supplied, and skill and language are Nothing.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type is defaulted to ConversationType.Undefined while state and skill come from the caller.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type is defaulted to ConversationType.Undefined, skill is Nothing, and state and language
    ''' come from the caller.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only type is defaulted, so this equals the full overload called with
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only language is defaulted (Nothing). Called with language Nothing, the full overload gives
    ''' identical arguments.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only skill is defaulted (Nothing), so this equals the full overload called with skill
    ''' Nothing.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State defaults to ConversationState.Initialized. With timeStamp Nothing this gives the same
    ''' arguments as the timestamp-free (type, skill, lower, upper) overload.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State defaults to Initialized and skill to Nothing. Type, language and both bounds come from
    ''' the caller.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only state is defaulted. Passing ConversationState.Initialized to the full overload gives
    ''' the same call.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type both take their defaults, and timeStamp, skill, language and the bounds are
    ''' forwarded.
    ''' </summary>
    Public Function Unhandled(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
#End Region
#Region "Equals Subsets"
    ''' <summary>
    ''' Timestamp-free full form, identical to the full overload called with timeStamp Nothing.
    ''' </summary>
    Public Function Unhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The only filter is state, and the rest take their defaults.
    ''' Unhandled(ConversationState.Initialized, lo, hi) equals the bounds-only overload.
    ''' </summary>
    Public Function Unhandled(ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The only filter is type. ConversationType.Undefined here reproduces the bounds-only
    ''' overload.
    ''' </summary>
    Public Function Unhandled(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The only filter is skill, while timeStamp and language are Nothing.
    ''' </summary>
    Public Function Unhandled(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The only filter is language, while timeStamp and skill are Nothing.
    ''' </summary>
    Public Function Unhandled(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type are forwarded, and timeStamp, skill and language are Nothing.
    ''' </summary>
    Public Function Unhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type defaults to ConversationType.Undefined, and language and timeStamp are Nothing.
    ''' </summary>
    Public Function Unhandled(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type defaults to ConversationType.Undefined, and skill and timeStamp are Nothing.
    ''' </summary>
    Public Function Unhandled(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type defaults to Undefined while state, skill and language are forwarded.
    ''' </summary>
    Public Function Unhandled(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Language and timeStamp are Nothing, and all other filters come from the caller.
    ''' </summary>
    Public Function Unhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and timeStamp are Nothing. With lower 0 this is the argument set the upper-only
    ''' (state, type, language, upper) overload produces.
    ''' </summary>
    Public Function Unhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' With lower 0 this matches the upper-only (type, skill, upper) overload.
    ''' </summary>
    Public Function Unhandled(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' With lower 0 this matches the upper-only (type, language, upper) overload.
    ''' </summary>
    Public Function Unhandled(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' With lower 0 this matches the upper-only (type, skill, language, upper) overload.
    ''' </summary>
    Public Function Unhandled(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' With lower 0 this matches the upper-only (skill, language, upper) overload.
    ''' </summary>
    Public Function Unhandled(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
#End Region

#Region "Unhandled routine"
    ''' <summary>
    ''' Shared worker for every Unhandled overload. It checks UnhandledResults for a stored total
    ''' under a key built from all seven arguments. On a miss it asks getResultData for the matching
    ''' entries, sums each entry's OutcomeHistogram.Unhandled(lower, upper), stores the sum under
    ''' the key and returns it. Any exception is logged and turned into a return value of 0.
    ''' </summary>
    Private Function getUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Try
            Dim result As Integer
            ' lower and upper are part of the key, so the same filters queried with bounds (0, 5)
            ' and (0, 10) are looked up and stored as two separate totals.
            Dim cacheKey As CacheKeyWithBounds = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            'if result is return from cache 
            If Not UnhandledResults.TryGetValue(cacheKey, result) Then
                ' getResultData receives the whole key rather than the separate arguments. Which
                ' entries count as matching is decided by how it reads that key.
                Dim entries As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = getResultData(cacheKey)
                ' When no entry matches, the total is 0 without summing anything. That 0 still
                ' goes through AddOrUpdate below.
                If entries.Count > 0 Then
                    ' Each entry counts within lower and upper. The total is an
                    ' Integer sum, and LINQ Sum checks for overflow. A total above
                    ' Integer.MaxValue therefore throws, is caught below and yields 0, and nothing
                    ' is cached for that key.
                    result = entries.Sum(Function(item As KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) item.Value.OutcomeHistogram.Unhandled(lower, upper))
                Else
                    ' Storing this 0 means a repeated query with the same key is answered from
                    ' UnhandledResults, and getResultData is not called again.
                    result = 0
                End If

                ' The update function ignores oldValue and returns this call's result. If the same
                ' key was stored after the TryGetValue miss, the value computed here replaces it.
                UnhandledResults.AddOrUpdate(cacheKey, result, Function(key As CacheKeyWithBounds, oldValue As Integer) result)

            End If
            ' Reached both on a stored-value hit and after a fresh computation. Within this method
            ' a stored value is returned as is and never recomputed.
            Return result
        Catch ex As Exception
            ' A failure in key construction, getResultData, the sum or AddOrUpdate is logged here.
            ' Execution then falls through to Return 0, so the caller sees the same value as a
            ' genuine zero count.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception. When the failure happened before AddOrUpdate, nothing
        ' was stored, so the next identical call computes again.
        Return 0
    End Function
#End Region

#End Region

#Region "AverageUnhandled"

#Region "Default"
    ''' <summary>
    ''' Full AverageUnhandled form without bounds: lower 0 and upper Integer.MaxValue are passed,
    ''' the widest non-negative Integer range.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
#End Region

#Region "Wrappers Default"
    ''' <summary>
    ''' No filters at all: every filter takes its default and the bounds are 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageUnhandled() As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' With timeStamp Nothing this reproduces the parameterless overload exactly.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Passing ConversationState.Initialized gives the same arguments as
    ''' AverageUnhandled(timeStamp).
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState) As Double
        Return getAverageUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Passing ConversationType.Undefined gives the same arguments as AverageUnhandled(timeStamp).
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Binds for a Struct_Skill second argument, and only the skill slot is filled.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Binds for a Struct_Language second argument, and only the language slot is filled.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language are Nothing, and the range is 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
        Return getAverageUnhandled(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type defaults to ConversationType.Undefined, and language is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
        Return getAverageUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type defaults to ConversationType.Undefined, and skill is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only type is defaulted, which equals the full default-bounds overload with
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only language is defaulted to Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageUnhandled(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only skill is defaulted to Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State defaults to ConversationState.Initialized, and language is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State defaults to Initialized, and skill is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only state is defaulted, so this equals the full default-bounds overload called with
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type both take their defaults, and timeStamp, skill and language are forwarded.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp-free full form, identical to the full default-bounds overload with timeStamp
    ''' Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State is the only filter, and the bounds are 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState) As Double
        Return getAverageUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type is the only filter, and ConversationType.Undefined here reproduces the parameterless
    ''' overload.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationType As ConversationType) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill is the only filter.
    ''' </summary>
    Public Function AverageUnhandled(ByVal skill As Struct_Skill) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Language is the only filter.
    ''' </summary>
    Public Function AverageUnhandled(ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type are forwarded, and skill and language are Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
        Return getAverageUnhandled(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type defaults to Undefined, and language is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
        Return getAverageUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type defaults to Undefined, and skill is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only type and timeStamp are defaulted.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only language and timeStamp are defaulted.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageUnhandled(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only skill and timeStamp are defaulted.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State defaults to Initialized, and timeStamp and language are Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State defaults to Initialized, and timeStamp and skill are Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State defaults to Initialized, and timeStamp is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type take their defaults, and skill and language are forwarded.
    ''' </summary>
    Public Function AverageUnhandled(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
#End Region

#Region "Wrappers Upper"
    ''' <summary>
    ''' Same filters as the default-bounds full form but with the range 0 to upper. Called with
    ''' Integer.MaxValue as upper, it gives exactly that form's arguments.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' A lone Integer argument matches this overload exactly, so it becomes the upper bound rather
    ''' than a state or type value.
    ''' </summary>
    Public Function AverageUnhandled(ByVal upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' timeStamp and upper are the only caller values, and lower stays 0.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type defaults to Undefined, and skill and language are Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State defaults to Initialized, and skill and language are Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Only skill is filtered, within the range 0 to upper.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Only language is filtered, within the range 0 to upper.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language are Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type defaults to Undefined, and language is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type defaults to Undefined, and skill is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Only type is defaulted.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Only language is defaulted to Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Only skill is defaulted to Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State defaults to Initialized, and language is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State defaults to Initialized, and skill is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Only state is defaulted.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State and type take their defaults.
    ''' </summary>
    Public Function AverageUnhandled(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp-free full form with the range 0 to upper.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State only, with timeStamp Nothing and lower 0.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type only. ConversationType.Undefined here matches AverageUnhandled(upper).
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill only, with lower 0.
    ''' </summary>
    Public Function AverageUnhandled(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language only, with lower 0.
    ''' </summary>
    Public Function AverageUnhandled(ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State and type are forwarded, and skill and language are Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type defaults to Undefined, and language is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type defaults to Undefined, and skill is Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Only type and timeStamp are defaulted.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Language and timeStamp are Nothing.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and timeStamp are Nothing, and lower is 0.
    ''' </summary>
    Public Function AverageUnhandled(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getAverageUnhandled(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
#End Region

#End Region

End Class
