Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

   'Cached min and wait rates

#Region "Minimum receive rate"
   ''' <summary>
   ''' This function will calculate the rate of entries (incoming conversations and incoming messages) received at the provided 
   ''' <paramref name="timeStamp"/> to avoid queueing.
   ''' <para> </para>
   ''' There are different overload version which narrows down the calculation with multiple filters
   ''' </summary>
   ''' <param name="timeStamp">The interval to use to calculate the entries</param>
   ''' <returns>entries per second</returns>
   ''' <remarks>The rate will be calculated across the full conversation state</remarks>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   ''' <param name="conversationState">The conversation state entries to take into account</param>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   ''' <param name="skill">The skill to use to filter the conversation and user states</param>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   ''' <param name="conversationState">The conversation state entries to take into account</param>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState, upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(conversationType As ConversationType, upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(ByVal skill As Struct_Skill, upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(ByVal language As Struct_Language, upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
   End Function

   ''' <inheritdoc cref="MinReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Function MinReceivedRate(ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
   End Function

   ''' <summary>
   ''' Most general overload: every filter and both count bounds are passed through unchanged. All
   ''' the shorter overloads route to the same worker, filling the filters they leave out with the
   ''' defaults.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
   End Function

   ''' <summary>
   ''' Count bounds only, with no time stamp. The state is Initialized, the type Undefined, and
   ''' skill and language are Nothing. An Integer first argument binds here rather than to the
   ''' overloads taking a state or type first.
   ''' </summary>
   Public Function MinReceivedRate(lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
   End Function
   ''' <summary>
   ''' Time stamp and count bounds; state Initialized, type Undefined, and no skill or language
   ''' filter.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' Time stamp, state and count bounds; type Undefined, and skill and language stay Nothing.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' Time stamp, type and count bounds; state Initialized, and skill and language stay Nothing.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' Time stamp, skill and count bounds; state Initialized, type Undefined, and no language
   ''' filter.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal skill As Struct_Skill,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' Time stamp, language and count bounds; state Initialized, type Undefined, and no skill
   ''' filter.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
   End Function


   ''' <summary>
   ''' Time stamp, state, type and count bounds; skill and language stay Nothing.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' Time stamp, state, skill and count bounds; type Undefined, and no language filter.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' Time stamp, state, language and count bounds; type Undefined, and no skill filter.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
   End Function

   ''' <summary>
   ''' Time stamp, state, skill, language and count bounds; type Undefined.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
   End Function

   ''' <summary>
   ''' Time stamp, state, type, skill and count bounds; no language filter.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' Time stamp, state, type, language and count bounds; no skill filter.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
   End Function

   ''' <summary>
   ''' Time stamp, type, skill and count bounds; state Initialized, and no language filter.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' Time stamp, type, language and count bounds; state Initialized, and no skill filter.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
   End Function

   ''' <summary>
   ''' Time stamp, type, skill, language and count bounds; state Initialized.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
   End Function


   ''' <summary>
   ''' Time stamp, skill, language and count bounds; state Initialized, type Undefined.
   ''' </summary>
   Public Function MinReceivedRate(timeStamp As TimeStamp,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
   End Function

   ''' <summary>
   ''' Every filter except the time stamp, which is passed as Nothing, together with both count
   ''' bounds.
   ''' </summary>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
   End Function

   ''' <summary>
   ''' Two Integer arguments after the state bind here. A ConversationType in second place selects
   ''' the overload that fixes lower at 0 instead.
   ''' </summary>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState, lower As Integer, upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
   End Function


   ''' <summary>
   ''' Type and count bounds with no time stamp; state Initialized, and skill and language stay
   ''' Nothing.
   ''' </summary>
   Public Function MinReceivedRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' Skill and count bounds with no time stamp; state Initialized, type Undefined, and no language
   ''' filter.
   ''' </summary>
   Public Function MinReceivedRate(ByVal skill As Struct_Skill, lower As Integer, upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' Language and count bounds with no time stamp; state Initialized, type Undefined, and no skill
   ''' filter.
   ''' </summary>
   Public Function MinReceivedRate(ByVal language As Struct_Language, lower As Integer, upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
   End Function


   ''' <summary>
   ''' State, type and count bounds with no time stamp; skill and language stay Nothing.
   ''' </summary>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
   End Function

   ''' <summary>
   ''' State, skill and count bounds with no time stamp; type Undefined, and no language filter.
   ''' </summary>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

   End Function

   ''' <summary>
   ''' State, language and count bounds with no time stamp; type Undefined, and no skill filter.
   ''' </summary>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

   End Function

   ''' <summary>
   ''' State, skill, language and count bounds with no time stamp; type Undefined.
   ''' </summary>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)

   End Function

   ''' <summary>
   ''' State, type, skill and count bounds with no time stamp; no language filter.
   ''' </summary>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)

   End Function

   ''' <summary>
   ''' State, type, language and count bounds with no time stamp; no skill filter.
   ''' </summary>
   Public Function MinReceivedRate(ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)

   End Function


   ''' <summary>
   ''' Type, skill and count bounds with no time stamp; state Initialized, and no language filter.
   ''' </summary>
   Public Function MinReceivedRate(conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

   End Function


   ''' <summary>
   ''' Type, language and count bounds with no time stamp; state Initialized, and no skill filter.
   ''' </summary>
   Public Function MinReceivedRate(conversationType As ConversationType,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

   End Function

   ''' <summary>
   ''' Type, skill, language and count bounds with no time stamp; state Initialized.
   ''' </summary>
   Public Function MinReceivedRate(conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)

   End Function

   ''' <summary>
   ''' Skill, language and count bounds with no time stamp; state Initialized, type Undefined.
   ''' </summary>
   Public Function MinReceivedRate(ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Double
      'Calculated cached results
      Return getMinReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

   End Function

   ''' <summary>
   ''' Shared worker behind every MinReceivedRate overload. Overloads that leave out a filter pass
   ''' fixed defaults: Nothing for timeStamp, skill and language, ConversationState.Initialized for
   ''' the state, ConversationType.Undefined for the type, and 0 for lower. It returns 0 both when
   ''' there is no data and when anything fails.
   ''' </summary>
   Private Function getMinReceivedRate(timeStamp As TimeStamp,
                                       ByVal conversationState As ConversationState,
                                       conversationType As ConversationType,
                                       ByVal skill As Struct_Skill,
                                       ByVal language As Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As Double

      ' Any exception is caught below and never reaches the caller. That covers the cache lookup,
      ' getResultData and the rate calculation alike.
      Try
         ' Stays 0 until TryGetValue fills it on a cache hit or the calculation below sets it.
         Dim cacheResult As Double
         ' All seven arguments go into the key, including lower and upper. The same filters with
         ' different count bounds are therefore computed and cached separately. getResultData
         ' receives this same key, so the key also carries the filters into the data lookup.
         Dim cacheKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

         'If there are no results, fill the cache
         If Not MinReceivedRateResults.TryGetValue(cacheKey, cacheResult) Then
            'Getting result data will update the cached data up to 'timeStamp'
            Dim resultData = getResultData(cacheKey)

            ' Enumerable.Min throws on an empty sequence, and the divisor would be zero. An empty
            ' result set is therefore handled here, before either can happen.
            If resultData.Count > 0 Then
               ' The smallest ReceivedCount(lower, upper) of any single entry is divided by the
               ' combined width of all entries, Count * EntryWidth. With three entries counting
               ' 12, 9 and 15 and an EntryWidth of 60, the result is 9 / (3 * 60) = 0.05. The VB /
               ' operator never does integer division, so integer operands are not truncated.
               cacheResult = resultData.Min(Function(x) x.Value.OutcomeHistogram.Received(lower, upper)) / (resultData.Count * StatisticsConfiguration.EntryWidth)
            Else
               ' An empty result set gives 0. That 0 is stored in the cache like any computed
               ' rate, so later calls with the same key return it without calling getResultData
               ' again.
               cacheResult = 0
            End If
            ' The TryGetValue lookup and this write are separate steps. Two threads that miss the
            ' same key can both compute a value. The update delegate ignores the current value, so
            ' whichever thread writes last replaces any entry added in between.
            MinReceivedRateResults.AddOrUpdate(cacheKey, cacheResult, Function(key, currentVal) cacheResult)
         End If
         ' This is either the value TryGetValue found in the cache or the one just computed and
         ' stored.
         Return cacheResult
      Catch ex As Exception
         ' The exception is traced and swallowed; the caller only sees the 0 returned below.
         GeneralTrace.Trace.Error(ex)
      End Try
      ' Reached only after an exception was caught. This 0 is not written to the cache, so the
      ' next call with the same key tries again. Callers cannot tell a failure apart from an empty
      ' result set, since both return 0.
      Return 0
   End Function
#End Region

#Region "AverageReceivedRate"
   ''' <summary>
   ''' This function will calculate the average rate of entries (incoming conversations and incoming messages) received at the provided 
   ''' <paramref name="timeStamp"/> to avoid queueing.
   ''' <para> </para>
   ''' There are different overload version which narrows down the calculation with multiple filters
   ''' </summary>
   ''' <param name="timeStamp">The interval to use to calculate the entries</param>
   ''' <returns>entries per second</returns>
   ''' <remarks>The rate will be calculated across the full conversation state</remarks>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate() As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   ByVal skill As Struct_Skill) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   conversationType As ConversationType) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   ByVal conversationState As ConversationState,
                                   conversationType As ConversationType,
                                   ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
   End Function


   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(ByVal conversationState As ConversationState,
                                       conversationType As ConversationType,
                                       ByVal skill As Struct_Skill,
                                       ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(ByVal conversationState As ConversationState) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(conversationType As ConversationType) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(ByVal skill As Struct_Skill) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(ByVal conversationState As ConversationState,
                                       conversationType As ConversationType) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(ByVal conversationState As ConversationState,
                                       ByVal skill As Struct_Skill) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(ByVal conversationState As ConversationState,
                                       ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(ByVal conversationState As ConversationState,
                                       ByVal skill As Struct_Skill,
                                       ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(ByVal conversationState As ConversationState,
                                       conversationType As ConversationType,
                                       ByVal skill As Struct_Skill) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(ByVal conversationState As ConversationState,
                                       conversationType As ConversationType,
                                       ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
   End Function


   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(conversationType As ConversationType,
                                       ByVal skill As Struct_Skill) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
   End Function


   ''' <summary>
   ''' Type and language only, with no time stamp and no skill filter. The state is Initialized, and
   ''' upper is Integer.MaxValue as in the other overloads that take no bound.
   ''' </summary>
   Public Overloads Function AverageReceivedRate(conversationType As ConversationType,
                                       ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(conversationType As ConversationType,
                                       ByVal skill As Struct_Skill,
                                       ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
   End Function

   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(ByVal skill As Struct_Skill,
                                       ByVal language As Struct_Language) As Double
      'Calculated cached results
      Return getAverageReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
   End Function
   ''' <inheritdoc cref="AverageReceivedRate(timeStamp As TimeStamp, ByVal language As Struct_Language)"/>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp,
                                       ByVal conversationState As ConversationState,
                                       conversationType As ConversationType,
                                       ByVal skill As Struct_Skill,
                                       ByVal language As Struct_Language,
                                       upper As Integer) As Double

      ' The overloads without an upper argument pass Integer.MaxValue, while this one lets the
      ' caller set the upper bound. Lower is always 0 for AverageReceivedRate.
      Return getAverageReceivedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)

   End Function
   ''' <summary>
   ''' Upper bound only, with every filter at its default. An Integer argument binds here rather
   ''' than to the single-argument overloads taking a ConversationState or ConversationType.
   ''' </summary>
   Public Overloads Function AverageReceivedRate(upper As Integer) As Double
      Return getAverageReceivedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
   End Function
   ''' <summary>
   ''' Time stamp and upper bound; state Initialized, type Undefined, no skill or language filter,
   ''' and lower 0.
   ''' </summary>
   Public Overloads Function AverageReceivedRate(timeStamp As TimeStamp, upper As Integer) As Double
      Return getAverageReceivedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
   End Function


#End Region

End Class
