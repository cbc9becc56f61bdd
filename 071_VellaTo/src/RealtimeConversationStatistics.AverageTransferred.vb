' The public overloads fill in the filters they do not take with fixed values and then forward to
' one private method. Those values are a Nothing time stamp, state Initialized, type Undefined, a
' Nothing skill or language, and lower 0. getAverageTransferred builds a CacheKeyWithBounds from
' all seven arguments and checks the averageTransferredResults cache. On a miss it averages
' OutcomeHistogram.Transferred(lower, upper) over the entries getResultData returns for that key,
' then stores the result. The MaxTransferred overloads fill in arguments the same way and hand
' everything to getMaxTransferred. Their range is 0 to Integer.MaxValue unless an upper bound is
' given.
Imports System.Collections.Concurrent
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics
#Region "Members"

#End Region

#Region "AverageTransferred"

  ''' 1
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal upper As Integer) As Double
    ' This starts the overloads that take upper but not lower; each one passes 0 as lower, so
    ' upper 5 averages Transferred(0, 5). This one keeps the time stamp and language, with state
    ' Initialized, type Undefined and skill Nothing.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, Nothing,
                                 language, 0, upper)
  End Function

  ''' 2
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    ' Keeps the time stamp, state and type; skill and language are passed as Nothing, and lower is
    ' 0.
    Return getAverageTransferred(timeStamp, conversationState,
                                 conversationType, Nothing,
                                 Nothing, 0, upper)
  End Function

  ''' 3
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    ' Keeps the time stamp, state and skill; type becomes Undefined, language Nothing, lower 0.
    Return getAverageTransferred(timeStamp, conversationState,
                                 ConversationType.Undefined, skill,
                                 Nothing, 0, upper)
  End Function

  ''' 4
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    ' Keeps the time stamp, state and language; type becomes Undefined, skill Nothing, lower 0.
    Return getAverageTransferred(timeStamp, conversationState,
                                 ConversationType.Undefined, Nothing,
                                 language, 0, upper)
  End Function

  ''' 5
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal upper As Integer) As Double
    ' Keeps the time stamp, state, skill and language; only the type falls back to Undefined, and
    ' lower is 0.
    Return getAverageTransferred(timeStamp, conversationState,
                                 ConversationType.Undefined, skill,
                                 language, 0, upper)
  End Function

  ''' 6 
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal upper As Integer) As Double
    ' Keeps the time stamp, state, type and skill; language is passed as Nothing, lower 0.
    Return getAverageTransferred(timeStamp, conversationState,
                                 conversationType, skill,
                                 Nothing, 0, upper)
  End Function

  ''' 7
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal upper As Integer) As Double
    ' Keeps the time stamp, state, type and language; skill is passed as Nothing, lower 0.
    Return getAverageTransferred(timeStamp, conversationState,
                                 conversationType, Nothing,
                                 language, 0, upper)
  End Function

  ''' 8 
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    ' There is no state parameter, so Initialized is passed; the time stamp, type and skill are
    ' kept, and language is Nothing.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 conversationType, skill,
                                 Nothing, 0, upper)
  End Function

  ''' 9
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                     ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    ' Keeps the time stamp, type and language, with state Initialized and skill Nothing.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 conversationType, Nothing,
                                 language, 0, upper)
  End Function

  ''' 10
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal upper As Integer) As Double
    ' Keeps the time stamp, type, skill and language; the state is fixed at Initialized.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 conversationType, skill,
                                 language, 0, upper)
  End Function

  ''' 11
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    ' Keeps the time stamp, skill and language, with state Initialized and type Undefined.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, skill,
                                 language, 0, upper)
  End Function

  ''' 12
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal upper As Integer) As Double
    ' From here on this group takes no time stamp and passes Nothing for it; this one keeps the
    ' other four filters with lower 0.
    Return getAverageTransferred(Nothing, conversationState,
                                 conversationType, skill,
                                 language, 0, upper)
  End Function

  ''' 13
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
    ' Only the state is kept; type is Undefined, and the time stamp, skill and language are all
    ' Nothing.
    Return getAverageTransferred(Nothing, conversationState,
                                 ConversationType.Undefined, Nothing,
                                 Nothing, 0, upper)
  End Function

  ''' 14
  Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
    ' Only the type is kept; the state falls back to Initialized and the remaining filters to
    ' Nothing.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 conversationType, Nothing,
                                 Nothing, 0, upper)
  End Function

  ''' 15
  Public Function AverageTransferred(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
    ' Only the skill is kept, with state Initialized, type Undefined and language Nothing.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, skill,
                                 Nothing, 0, upper)
  End Function

  ''' 16
  Public Function AverageTransferred(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    ' Only the language is kept, with state Initialized, type Undefined and skill Nothing.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, Nothing,
                                 language, 0, upper)
  End Function

  ''' 17
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                                     ByVal upper As Integer) As Double
    ' Keeps the state and type; skill and language are passed as Nothing.
    Return getAverageTransferred(Nothing, conversationState,
                                 conversationType, Nothing,
                                 Nothing, 0, upper)
  End Function

  ''' 18
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal upper As Integer) As Double
    ' Keeps the state and skill; type is Undefined and language Nothing.
    Return getAverageTransferred(Nothing, conversationState,
                                 ConversationType.Undefined, skill,
                                 Nothing, 0, upper)
  End Function

  ''' 19
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal upper As Integer) As Double
    ' Keeps the state and language; type is Undefined and skill Nothing.
    Return getAverageTransferred(Nothing, conversationState,
                                 ConversationType.Undefined, Nothing,
                                 language, 0, upper)
  End Function

  ''' 20
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
    ' Keeps the state, skill and language, with type Undefined.
    Return getAverageTransferred(Nothing, conversationState,
                                 ConversationType.Undefined, skill,
                                 language, 0, upper)
  End Function

  ''' 21
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal upper As Integer) As Double
    ' Keeps the state, type and skill; language is Nothing.
    Return getAverageTransferred(Nothing, conversationState,
                                 conversationType, skill,
                                 Nothing, 0, upper)
  End Function

  ''' 22
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                                     ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal upper As Integer) As Double
    ' Keeps the state, type and language; skill is Nothing.
    Return getAverageTransferred(Nothing, conversationState,
                                 conversationType, Nothing,
                                 language, 0, upper)
  End Function

  ''' 23 
  Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal upper As Integer) As Double
    ' Keeps the type and skill, with state Initialized and language Nothing.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 conversationType, skill,
                                 Nothing, 0, upper)
  End Function

  ''' 24
  Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal upper As Integer) As Double
    ' Keeps the type and language, with state Initialized and skill Nothing.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 conversationType, Nothing,
                                 language, 0, upper)
  End Function

  ''' 25
  Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal upper As Integer) As Double
    ' Keeps the type, skill and language, with state Initialized.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 conversationType, skill,
                                 language, 0, upper)
  End Function

  ''' 26
  Public Function AverageTransferred(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal upper As Integer) As Double
    ' Last of the upper-only overloads: it keeps the skill and language, with state Initialized
    ' and type Undefined.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, skill,
                                 language, 0, upper)
  End Function

  ''' 1
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Second group: these overloads take both lower and upper and pass them through unchanged.
    ' This one forwards every argument exactly as given, so it exposes getAverageTransferred
    ' directly.
    Return getAverageTransferred(timeStamp, conversationState,
                                 conversationType, skill,
                                 language, lower, upper)
  End Function

  ''' 2 without context
  Public Function AverageTransferred(ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Only the bounds are given; every filter takes its default value. With lower 0, this makes
    ' the same call as the first group's overloads would with the same defaults.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, Nothing,
                                 Nothing, lower, upper)
  End Function

  ''' 3
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp and both bounds; the state is Initialized, the type Undefined, and
    ' skill and language are Nothing.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, Nothing,
                                 Nothing, lower, upper)
  End Function


  ''' 4
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp and state with the bounds; the type is Undefined, and skill and
    ' language are Nothing.
    Return getAverageTransferred(timeStamp, conversationState,
                                 ConversationType.Undefined, Nothing,
                                 Nothing, lower, upper)
  End Function

  ''' 5 
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp and type with the bounds; the state is Initialized, and skill and
    ' language are Nothing.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 conversationType, Nothing,
                                 Nothing, lower, upper)
  End Function

  ''' 6
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp and skill; the state is Initialized, the type Undefined and language
    ' Nothing.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, skill,
                                 Nothing, lower, upper)
  End Function

  ''' 7
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp and language; the state is Initialized, the type Undefined and skill
    ' Nothing.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, Nothing,
                                 language, lower, upper)
  End Function

  ''' 8 
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp, state and type; skill and language are passed as Nothing.
    Return getAverageTransferred(timeStamp, conversationState,
                                 conversationType, Nothing,
                                 Nothing, lower, upper)
  End Function

  ''' 9
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer,
                                     ByVal upper As Integer) As Double
    ' Keeps the time stamp, state and skill; the type is Undefined and language Nothing.
    Return getAverageTransferred(timeStamp, conversationState,
                                 ConversationType.Undefined, skill,
                                 Nothing, lower, upper)
  End Function

  ''' 10
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp, state and language; the type is Undefined and skill Nothing.
    Return getAverageTransferred(timeStamp, conversationState,
                                 ConversationType.Undefined, Nothing,
                                 language, lower, upper)
  End Function

  ''' 11
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp, state, skill and language; only the type is Undefined.
    Return getAverageTransferred(timeStamp, conversationState,
                                 ConversationType.Undefined, skill,
                                 language, lower, upper)
  End Function

  ''' 12 
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp, state, type and skill; language is Nothing.
    Return getAverageTransferred(timeStamp, conversationState,
                                 conversationType, skill,
                                 Nothing, lower, upper)
  End Function

  ''' 13
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                     ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp, state, type and language; skill is Nothing.
    Return getAverageTransferred(timeStamp, conversationState,
                                 conversationType, Nothing,
                                 language, lower, upper)
  End Function

  ''' 14 
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp, type and skill; the state is Initialized and language Nothing.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 conversationType, skill,
                                 Nothing, lower, upper)
  End Function

  ''' 15
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                     ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp, type and language; the state is Initialized and skill Nothing.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 conversationType, Nothing,
                                 language, lower, upper)
  End Function

  ''' 16
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp, type, skill and language; the state is fixed at Initialized.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 conversationType, skill,
                                 language, lower, upper)
  End Function

  ''' 17 
  Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the time stamp, skill and language; the state is Initialized and the type Undefined.
    Return getAverageTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, skill,
                                 language, lower, upper)
  End Function

  ''' 18
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
    ' The remaining overloads of this group pass Nothing as the time stamp; this one keeps the
    ' other four filters and both bounds.
    Return getAverageTransferred(Nothing, conversationState,
                                 conversationType, skill,
                                 language, lower, upper)
  End Function

  ''' 19
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer,
                                     ByVal upper As Integer) As Double
    ' Keeps only the state and the bounds; the other filters take their defaults.
    Return getAverageTransferred(Nothing, conversationState,
                                 ConversationType.Undefined, Nothing,
                                 Nothing, lower, upper)
  End Function

  ''' 20
  Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal lower As Integer,
                                     ByVal upper As Integer) As Double
    ' Keeps only the type and the bounds; the state falls back to Initialized.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 conversationType, Nothing,
                                 Nothing, lower, upper)
  End Function

  ''' 21
  Public Function AverageTransferred(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps only the skill and the bounds, with state Initialized and type Undefined.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, skill,
                                 Nothing, lower, upper)
  End Function

  ''' 22
  Public Function AverageTransferred(ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Double
    ' Keeps only the language and the bounds, with state Initialized and type Undefined.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, Nothing,
                                 language, lower, upper)
  End Function

  ''' 23
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Double
    ' Keeps the state and type; skill and language are Nothing.
    Return getAverageTransferred(Nothing, conversationState,
                                 conversationType, Nothing,
                                 Nothing, lower, upper)
  End Function

  ''' 24
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Double
    ' Keeps the state and skill; the type is Undefined and language Nothing.
    Return getAverageTransferred(Nothing, conversationState,
                                 ConversationType.Undefined, skill,
                                 Nothing, lower, upper)
  End Function

  ''' 25
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Keeps the state and language; the type is Undefined and skill Nothing.
    Return getAverageTransferred(Nothing, conversationState,
                                 ConversationType.Undefined, Nothing,
                                 language, lower, upper)
  End Function

  ''' 26
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill,
                                     ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer,
                                     ByVal upper As Integer) As Double
    ' Keeps the state, skill and language; the type is Undefined.
    Return getAverageTransferred(Nothing, conversationState,
                                 ConversationType.Undefined, skill,
                                 language, lower, upper)
  End Function

  ''' 27
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer,
                                     ByVal upper As Integer) As Double
    ' Keeps the state, type and skill; language is Nothing.
    Return getAverageTransferred(Nothing, conversationState,
                                 conversationType, skill,
                                 Nothing, lower, upper)
  End Function

  ''' 28
  Public Function AverageTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                                     ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer,
                                     ByVal upper As Integer) As Double
    ' Keeps the state, type and language; skill is Nothing.
    Return getAverageTransferred(Nothing, conversationState,
                                 conversationType, Nothing,
                                 language, lower, upper)
  End Function

  ''' 29 
  Public Function AverageTransferred(ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer,
                                     ByVal upper As Integer) As Double
    ' Keeps the type and skill; the state is Initialized and language Nothing.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 conversationType, skill,
                                 Nothing, lower, upper)
  End Function

  ''' 30
  Public Function AverageTransferred(ByVal conversationType As ConversationType,
                                    ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer,
                                     ByVal upper As Integer) As Double
    ' Keeps the type and language; the state is Initialized and skill Nothing.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 conversationType, Nothing,
                                 language, lower, upper)
  End Function

  ''' 31
  Public Function AverageTransferred(ByVal conversationType As ConversationType,
                                     ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer,
                                     ByVal upper As Integer) As Double
    ' Keeps the type, skill and language; the state is Initialized.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 conversationType, skill,
                                 language, lower, upper)
  End Function

  ''' 32
  Public Function AverageTransferred(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language,
                                     ByVal lower As Integer, ByVal upper As Integer) As Double
    ' Last AverageTransferred overload: it keeps the skill and language, with state Initialized
    ' and type Undefined.
    Return getAverageTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                                 ConversationType.Undefined, skill,
                                 language, lower, upper)
  End Function

#Region "private"

  ''' 1
  Private Function getAverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                         ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
    ' The lookup, the query and the cache write all sit inside this Try. An exception anywhere is
    ' logged and 0.0 is returned, and nothing is cached if the failure comes before AddOrUpdate.
    Try
      ' The result is held in a mutable anonymous-type property. VB passes it ByRef to TryGetValue
      ' by copying it in and back out, and the AddOrUpdate lambda reads it through the captured
      ' object. The R suffix makes it a Double.
      Dim calculateAverage = New With {.value = 0.0R}
      ' The key is built from all seven arguments, including both bounds. The same key object is
      ' then used for the cache lookup, the getResultData query and the cache write, so the
      ' filters reach the query only through this key.
      Dim key = New CacheKeyWithBounds(timeStamp, conversationState,
                                       conversationType, skill,
                                       language, lower, upper)

      ' On a hit TryGetValue fills .value and the block is skipped. Any stored average, including
      ' a stored 0.0 for an empty match, is returned without calling getResultData again.
      If averageTransferredResults.TryGetValue(key, calculateAverage.value) = False Then
        'Get all ResultData matching the filter criterias
        Dim resultData = getResultData(key)
        ' Enumerable.Average throws on an empty sequence of non-nullable numbers. This count check
        ' turns a filter with no matches into a plain 0.0 instead of a logged exception.
        If resultData.Count > 0 Then
          ' Each matching entry is read through its Value's OutcomeHistogram, and Transferred is
          ' called with this call's own lower and upper. For example, three entries giving 2, 4
          ' and 9 average to 5.0.
          calculateAverage.value = resultData.Average(Function(a) a.Value.OutcomeHistogram.Transferred(lower, upper))
        Else
          ' No matches gives 0.0, and that value is cached below like any other result. A caller
          ' therefore sees the same 0.0 for "no data" as for a true average of zero.
          calculateAverage.value = 0.0R
        End If
        ' Stores the computed value. If another call added the same key in the meantime, the
        ' update delegate overwrites it with this call's value. AddOrUpdate's return value is
        ' ignored, so this call returns what it computed itself.
        averageTransferredResults.AddOrUpdate(key, calculateAverage.value, Function(status, i) calculateAverage.value)
      End If

      ' Returns the cached value on a hit, or the value just computed and stored on a miss.
      Return calculateAverage.value
    Catch ex As Exception
      ' Failures from building the key, the query, the histogram or the cache end up here; they
      ' are logged and not rethrown.
      GeneralTrace.Trace.Error(ex)
    End Try
    ' Reached only after an exception, so callers get 0.0, just as they would for an empty match.
    Return 0.0R
  End Function

#End Region

#End Region

#Region "MaxTransferred"

  ''' 1 
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                 ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' MaxTransferred overloads that take no upper all pass the range 0 to Integer.MaxValue. None
    ' of the MaxTransferred overloads take a lower bound. This one forwards all five filters as
    ' given.
    Return getMaxTransferred(timeStamp, conversationState, conversationType,
                             skill, language, 0, Integer.MaxValue)
  End Function

  ''' 2 without context
  Public Function MaxTransferred() As Integer
    ' Takes no arguments: every filter takes its default value and the range is 0 to
    ' Integer.MaxValue.
    Return getMaxTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                             ConversationType.Undefined, Nothing,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 3
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp) As Integer
    ' Keeps only the time stamp; the state is Initialized, the type Undefined, and skill and
    ' language are Nothing.
    Return getMaxTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                             ConversationType.Undefined, Nothing,
                             Nothing, 0, Integer.MaxValue)
  End Function


  ''' 4
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState) As Integer
    ' Keeps the time stamp and state; the type is Undefined, and skill and language are Nothing.
    Return getMaxTransferred(timeStamp, conversationState,
                             ConversationType.Undefined, Nothing,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 5 
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
    ' Keeps the time stamp and type; the state is Initialized, and skill and language are Nothing.
    Return getMaxTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                             conversationType, Nothing,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 6
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
    ' Keeps the time stamp and skill; the state is Initialized, the type Undefined and language
    ' Nothing.
    Return getMaxTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                             ConversationType.Undefined, skill,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 7 
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' Keeps the time stamp and language; the state is Initialized, the type Undefined and skill
    ' Nothing.
    Return getMaxTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                             ConversationType.Undefined, Nothing,
                             language, 0, Integer.MaxValue)
  End Function

  ''' 8 
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                 ByVal conversationType As ConversationType) As Integer
    ' Keeps the time stamp, state and type; skill and language are Nothing.
    Return getMaxTransferred(timeStamp, conversationState,
                             conversationType, Nothing,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 9
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                 ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
    ' Keeps the time stamp, state and skill; the type is Undefined and language Nothing.
    Return getMaxTransferred(timeStamp, conversationState,
                             ConversationType.Undefined, skill,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 10 
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' Keeps the time stamp, state and language; the type is Undefined and skill Nothing.
    Return getMaxTransferred(timeStamp, conversationState,
                             ConversationType.Undefined, Nothing,
                             language, 0, Integer.MaxValue)
  End Function

  ''' 11
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                 ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' Keeps the time stamp, state, skill and language; the type is Undefined.
    Return getMaxTransferred(timeStamp, conversationState,
                             ConversationType.Undefined, skill,
                             language, 0, Integer.MaxValue)
  End Function

  ''' 12 
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                 ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill
                                 ) As Integer
    ' Keeps the time stamp, state, type and skill; language is Nothing.
    Return getMaxTransferred(timeStamp, conversationState,
                             conversationType, skill,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 13
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                 ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language
                                 ) As Integer
    ' Keeps the time stamp, state, type and language; skill is Nothing.
    Return getMaxTransferred(timeStamp, conversationState,
                             conversationType, Nothing,
                             language, 0, Integer.MaxValue)
  End Function


  ''' 14 
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                 ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
    ' Keeps the time stamp, type and skill; the state is Initialized and language Nothing.
    Return getMaxTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                             conversationType, skill,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 15
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' Keeps the time stamp, type and language; the state is Initialized and skill Nothing.
    Return getMaxTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                             conversationType, Nothing,
                             language, 0, Integer.MaxValue)
  End Function

  ''' 16
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType,
                                 ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' Keeps the time stamp, type, skill and language; the state is Initialized.
    Return getMaxTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                             conversationType, skill,
                             language, 0, Integer.MaxValue)
  End Function

  ''' 17
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill,
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' Keeps the time stamp, skill and language; the state is Initialized and the type Undefined.
    Return getMaxTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                             ConversationType.Undefined, skill,
                             language, 0, Integer.MaxValue)
  End Function

  ''' 18
  Public Function MaxTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                                 ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' First MaxTransferred overload without a time stamp; Nothing is passed for it, and the other
    ' four filters are kept.
    Return getMaxTransferred(Nothing, conversationState, conversationType,
                             skill, language, 0, Integer.MaxValue)
  End Function

  ''' 19 
  Public Function MaxTransferred(ByVal conversationState As GeneralEnums.ConversationState) As Integer
    ' Keeps only the state; the other filters take their defaults, over the full range.
    Return getMaxTransferred(Nothing, conversationState,
                             ConversationType.Undefined, Nothing,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 20 
  Public Function MaxTransferred(ByVal conversationType As ConversationType) As Integer
    ' Keeps only the type; the state falls back to Initialized.
    Return getMaxTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                             conversationType, Nothing,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 21
  Public Function MaxTransferred(ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
    ' Keeps only the skill, with state Initialized and type Undefined.
    Return getMaxTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                             ConversationType.Undefined, skill,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 22
  Public Function MaxTransferred(ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' Keeps only the language, with state Initialized and type Undefined.
    Return getMaxTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                             ConversationType.Undefined, Nothing,
                             language, 0, Integer.MaxValue)
  End Function


  ''' 23
  Public Function MaxTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType
                                 ) As Integer
    ' Keeps the state and type; skill and language are Nothing.
    Return getMaxTransferred(Nothing, conversationState,
                            conversationType, Nothing,
                            Nothing, 0, Integer.MaxValue)
  End Function

  ''' 24
  Public Function MaxTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill
                                 ) As Integer
    ' Keeps the state and skill; the type is Undefined and language Nothing.
    Return getMaxTransferred(Nothing, conversationState,
                             ConversationType.Undefined, skill,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 25
  Public Function MaxTransferred(ByVal conversationState As GeneralEnums.ConversationState,
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' Keeps the state and language; the type is Undefined and skill Nothing.
    Return getMaxTransferred(Nothing, conversationState,
                             ConversationType.Undefined, Nothing,
                             language, 0, Integer.MaxValue)
  End Function

  ''' 26
  Public Function MaxTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill,
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' Keeps the state, skill and language; the type is Undefined.
    Return getMaxTransferred(Nothing, conversationState,
                             ConversationType.Undefined, skill,
                             language, 0, Integer.MaxValue)
  End Function

  ''' 27
  Public Function MaxTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                                 ByVal skill As GeneralDefinitions.Struct_Skill
                                 ) As Integer
    ' Keeps the state, type and skill; language is Nothing.
    Return getMaxTransferred(Nothing, conversationState,
                             conversationType, skill,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 28
  Public Function MaxTransferred(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType,
                                 ByVal language As GeneralDefinitions.Struct_Language
                                 ) As Integer
    ' Keeps the state, type and language; skill is Nothing.
    Return getMaxTransferred(Nothing, conversationState,
                             conversationType, Nothing,
                             language, 0, Integer.MaxValue)
  End Function

  ''' 29
  Public Function MaxTransferred(ByVal conversationType As ConversationType,
                                 ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
    ' Keeps the type and skill; the state is Initialized and language Nothing.
    Return getMaxTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                             conversationType, skill,
                             Nothing, 0, Integer.MaxValue)
  End Function

  ''' 30
  Public Function MaxTransferred(ByVal conversationType As ConversationType,
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' Keeps the type and language; the state is Initialized and skill Nothing.
    Return getMaxTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                             conversationType, Nothing,
                             language, 0, Integer.MaxValue)
  End Function

  ''' 31
  Public Function MaxTransferred(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
                                 ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' Keeps the type, skill and language; the state is Initialized.
    Return getMaxTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                             conversationType, skill,
                             language, 0, Integer.MaxValue)
  End Function

  ''' 32
  Public Function MaxTransferred(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
    ' Keeps the skill and language; the state is Initialized and the type Undefined.
    Return getMaxTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                             ConversationType.Undefined, skill,
                             language, 0, Integer.MaxValue)
  End Function

  ''' 33
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState,
                                 ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill,
                                 ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
    ' From here MaxTransferred takes upper and keeps lower at 0, so the range is 0 to upper. This
    ' one forwards all five filters.
    Return getMaxTransferred(timeStamp, conversationState,
                             conversationType, skill,
                             language, 0, upper)
  End Function

  ''' 34
  Public Function MaxTransferred(ByVal upper As Integer) As Integer
    ' Only upper is given and every filter takes its default value.
    ' MaxTransferred(Integer.MaxValue) therefore makes the same call as MaxTransferred().
    Return getMaxTransferred(Nothing, GeneralEnums.ConversationState.Initialized,
                             ConversationType.Undefined, Nothing,
                             Nothing, 0, upper)
  End Function

  ''' 35
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
    ' Keeps the time stamp with upper; the other filters take their defaults.
    Return getMaxTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                             ConversationType.Undefined, Nothing,
                             Nothing, 0, upper)
  End Function

  ''' 36
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp,
                                 ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Integer
    ' Keeps the time stamp and state with upper; the type is Undefined, and skill and language are
    ' Nothing.
    Return getMaxTransferred(timeStamp, conversationState,
                             ConversationType.Undefined, Nothing,
                             Nothing, 0, upper)
  End Function

  ''' 37
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer
                                 ) As Integer
    ' Keeps the time stamp and type with upper; the state is Initialized, and skill and language
    ' are Nothing.
    Return getMaxTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                             conversationType, Nothing,
                             Nothing, 0, upper)
  End Function

  ''' 38
  Public Function MaxTransferred(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
    ' Keeps the time stamp and skill with upper; the state is Initialized, the type Undefined and
    ' language Nothing.
    Return getMaxTransferred(timeStamp, GeneralEnums.ConversationState.Initialized,
                             ConversationType.Undefined, skill,
                             Nothing, 0, upper)
  End Function

#End Region


End Class
