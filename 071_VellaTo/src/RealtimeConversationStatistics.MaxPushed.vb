' Answers queries for the largest pushed count over result data selected by time stamp,
' conversation state, conversation type, skill, language and a lower and upper bound, and forwards
' the matching smallest-count queries. Every MaxPushed overload fills each part it does not take
' with a fixed default and calls getMaxPushed. The defaults are Nothing for time stamp, skill and
' language, Initialized for state, Undefined for type and 0 for lower. getMaxPushed looks the full
' seven-part key up in the shared MaxPushedResults cache and only on a miss computes the value
' from getResultData and stores it. Every MinPushed overload applies the same defaults, with lower
' always 0 and upper Integer.MaxValue when none is given, and hands the seven values to
' getMinPushed.
Imports System.Collections.Concurrent

Partial Public Class RealtimeConversationStatistics


    ''' <summary>
    ''' Type plus upper only, with lower fixed at 0: MaxPushed(t, 10) sends getMaxPushed the
    ''' arguments (Nothing, Initialized, t, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer

        ' Initialized stands in for "no state given" here. Passing Initialized explicitly through
        ' a state-taking overload therefore produces the same arguments as leaving the state out.
        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill-only form: type falls back to Undefined and state to Initialized, so this key differs
    ''' from the type-only form just in the type and skill slots.
    ''' </summary>
    Public Function MaxPushed(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer

        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language-only form; the skill slot is Nothing and the language fills the fifth argument, so
    ''' a skill and a language never collide in the key.
    ''' </summary>
    Public Function MaxPushed(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Each overload from here through the skill-and-language one takes an upper bound but no lower
    ''' one, so each passes 0 as lower. This one also replaces the Initialized default with the
    ''' given state.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer

        Return getMaxPushed(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and skill given; type is not a parameter, so it goes out as Undefined.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer

        Return getMaxPushed(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and language given; both skill and type take their defaults, Nothing and Undefined.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

        Return getMaxPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Even with state, skill and language all supplied, the type slot is still sent as Undefined
    ''' because this overload has no type parameter.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

        Return getMaxPushed(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and skill given, so only time stamp and language are defaulted here, besides
    ''' lower 0.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer

        Return getMaxPushed(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Mirror of the previous form with a language in place of the skill; skill goes out as
    ''' Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

        Return getMaxPushed(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' No state parameter, so Initialized is sent along with the given type and skill.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer

        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and language with the Initialized state default; skill is Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language given without a state. The arguments equal those of the state-first
    ''' overload with both bounds when that one is called with Initialized and lower 0.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language only; both enum slots take their defaults, Initialized and Undefined.
    ''' </summary>
    Public Function MaxPushed(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer

        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Full form: every argument reaches getMaxPushed unchanged. It is the only MaxPushed overload
    ''' that sets all seven key parts, including a time stamp together with a lower bound other than
    ''' 0.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getMaxPushed(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both bounds and no filters. MaxPushed(lower, upper) and the state-plus-bounds form called
    ''' with Initialized pass identical arguments, so they share whatever cache entry that key maps
    ''' to.
    ''' </summary>
    Public Function MaxPushed(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here each overload takes a time stamp together with both bounds. Any filter it does not
    ''' take is sent as Nothing, Initialized or Undefined as in the forms without a time stamp.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and state; type stays Undefined and both skill and language stay Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and type; the state slot carries the Initialized default.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and skill, with both enum slots at their defaults.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and language, with both enum slots at their defaults and skill Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and type; skill and language are the only filters left as Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and skill; type is sent as Undefined because it is not a parameter.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and language; type Undefined and skill Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except type is given, so Undefined is the one default applied here.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill; language is the only filter defaulted.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and language; skill is the only filter defaulted.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill with no state, so Initialized is sent.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type and language; Initialized state and Nothing skill.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' All filters but state are given; Initialized fills the state slot.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language; both enum slots are defaulted.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State-first overloads with both bounds: the time stamp is always passed as Nothing, the one
    ''' default they all share.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State with bounds only; the other three filters are defaulted.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type with bounds only; state goes out as Initialized.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill with bounds; state Initialized, type Undefined, language Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language with bounds; state Initialized, type Undefined, skill Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type with bounds; skill and language are Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State and skill with bounds; type Undefined, language Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State and language with bounds; type Undefined, skill Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, skill and language with bounds; only the type slot is defaulted.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill with bounds; language Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and language with bounds; skill Nothing.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill with bounds and no state, so Initialized is sent.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type and language with bounds; Initialized state and Nothing skill.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language with bounds; Initialized is the only default beyond the Nothing
    ''' time stamp.
    ''' </summary>
    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with bounds; both enum slots take their defaults.
    ''' </summary>
    Public Function MaxPushed(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker for every MaxPushed overload. It returns the cached value for the seven-part
    ''' key when one is present. Otherwise it takes the maximum of OutcomeHistogram.Pushed(lower,
    ''' upper) over the entries getResultData returns for that key, stores it, and returns it.
    ''' Example: lower 5, upper 10 and three entries whose Pushed(5, 10) give 2, 7 and 4 yield 7. A
    ''' repeat call with the same arguments then returns 7 without calling getResultData again.
    ''' </summary>
    Private Function getMaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Try
            ' Receives either the cached value from TryGetValue or the freshly computed one below.
            Dim maxPushedValue As Integer
            ' The bounds are part of the key, so the same filters with upper 10 and with upper 20
            ' are stored and computed separately.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' A hit skips getResultData entirely. Nothing in this method removes or refreshes an
            ' entry, so a stored value is returned on every later call with the same key.
            If Not MaxPushedResults.TryGetValue(cacheKey, maxPushedValue) Then
                ' getResultData receives the whole key, bounds included. Its result is used only
                ' through Count and Max, and each element's Value carries the OutcomeHistogram
                ' that is read.
                Dim data = getResultData(cacheKey)
                ' Max over an empty sequence of Integer throws, so the empty case is tested first
                ' instead of being left to the catch below.
                If data.Count > 0 Then
                    ' Each entry contributes one number, its own Pushed count for the lower to
                    ' upper range, and the largest of those numbers is kept.
                    maxPushedValue = data.Max(Function(x) x.Value.OutcomeHistogram.Pushed(lower, upper))
                Else
                    ' No entries gives 0, the same number the failure path returns, so a caller
                    ' cannot tell the two apart from the result. Unlike a failure, this 0 is
                    ' cached.
                    maxPushedValue = 0
                End If

                ' Another thread may store the same key between TryGetValue and this line.
                ' AddOrUpdate handles that without a duplicate-key error, and its update function
                ' ignores the stored value and writes this call's result, so the last writer wins.
                MaxPushedResults.AddOrUpdate(cacheKey, maxPushedValue, Function(key, value) maxPushedValue)


            End If

            ' Reached both on a cache hit and after a fresh computation.
            Return maxPushedValue

        Catch ex As Exception
            ' Any exception from building the key, from getResultData or from Pushed is logged and
            ' swallowed. Nothing is cached on this path, so the next call with the same key
            ' computes again.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Result of the failure path: 0, as for an empty data set.
        Return 0
    End Function

    ''' <summary>
    ''' Five filters without bounds: lower is sent as 0 and upper as Integer.MaxValue, so the range
    ''' passed on covers every non-negative Integer.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no arguments, getMinPushed receives (Nothing, Initialized, Undefined, Nothing, Nothing,
    ''' 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinPushed() As Integer
        Return getMinPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp only, with the unbounded range 0 to Integer.MaxValue. No MinPushed overload
    ''' accepts a lower bound, so each one passes 0.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and state; type Undefined, skill and language Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState) As Integer
        Return getMinPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and type; Initialized fills the state slot.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and skill; both enum slots defaulted.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and language; both enum slots defaulted and skill Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and type; the range is again 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Integer
        Return getMinPushed(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and skill; type is sent as Undefined.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinPushed(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state and language; type Undefined, skill Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every filter except type is given; Undefined is the only filter default applied.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill; language is Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinPushed(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, state, type and language; skill is Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill without a state, so Initialized is sent.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, type and language; Initialized state, Nothing skill.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' All filters but state; Initialized fills that slot.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language; both enum slots defaulted.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Four filters without a time stamp, which is sent as Nothing, together with the unbounded
    ''' range.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State only, no bounds; everything else takes its default.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As GeneralEnums.ConversationState) As Integer
        Return getMinPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type only, no bounds; state is Initialized.
    ''' </summary>
    Public Function MinPushed(ByVal conversationType As ConversationType) As Integer
        Return getMinPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill only, no bounds; state Initialized, type Undefined.
    ''' </summary>
    Public Function MinPushed(ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Language only, no bounds; state Initialized, type Undefined, skill Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type, no bounds; skill and language Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Integer
        Return getMinPushed(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and skill, no bounds; type Undefined.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinPushed(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and language, no bounds; type Undefined, skill Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, skill and language, no bounds; only type and time stamp are defaulted.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and skill, no bounds; language Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinPushed(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and language, no bounds; skill Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill, no bounds; Initialized state.
    ''' </summary>
    Public Function MinPushed(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMinPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and language, no bounds; Initialized state, Nothing skill.
    ''' </summary>
    Public Function MinPushed(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type, skill and language, no bounds; Initialized state.
    ''' </summary>
    Public Function MinPushed(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language, no bounds; both enum slots defaulted.
    ''' </summary>
    Public Function MinPushed(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getMinPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here each MinPushed overload takes an upper bound and keeps lower at 0. This full form
    ''' passes every filter as given with the range 0 to upper.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper bound only: MinPushed(10) forwards (Nothing, Initialized, Undefined, Nothing, Nothing,
    ''' 0, 10).
    ''' </summary>
    Public Function MinPushed(ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp with an upper bound; all other filters defaulted.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state and upper; type Undefined.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type and upper; Initialized state.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and upper; both enum slots defaulted.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, language and upper; both enum slots defaulted, skill Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and upper; skill and language Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill and upper; type Undefined.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, language and upper; type Undefined, skill Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, skill, language and upper; type is the only filter defaulted.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type, skill and upper; language Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, state, type, language and upper; skill Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and upper; Initialized state.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, language and upper; Initialized state, Nothing skill.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, type, skill, language and upper; Initialized state.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill, language and upper; both enum slots defaulted.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Four filters and upper with the time stamp sent as Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State and upper; type Undefined, skill and language Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type and upper; Initialized state.
    ''' </summary>
    Public Function MinPushed(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and upper; state Initialized, type Undefined.
    ''' </summary>
    Public Function MinPushed(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language and upper; state Initialized, type Undefined, skill Nothing.
    ''' </summary>
    Public Function MinPushed(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and upper; skill and language Nothing, and the range is 0 to upper.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function


End Class
