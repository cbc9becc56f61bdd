Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Partial Public Class RealtimeConversationStatistics

#Region "Picked"

#Region "With Upper Bound"

  ''' <summary>
  ''' The number of picked media of one conversation type.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media of the conversation type.</returns>
  Public Overloads Function Picked(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer

    ' The upper-bound overloads pass 0 as the lower cut-off, so under the documented bounds a
    ' counter at 0 is never counted. For example, with upper 3 the values 1, 2 and 3 are included,
    ' and 0 and 4 are not. No time stamp is passed, which per the generic overload selects the
    ' whole data of the state. The state falls back to ConversationState.Initialized.
    Return getPicked(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The number of picked media of one conversation type.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media of the conversation type.</returns>
  Public Overloads Function Picked(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer

    ' Skill is left as Nothing, which the generic overload documents as all skills. This therefore
    ' totals the conversation type and language over every skill.
    Return getPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)

  End Function

  ''' <summary>
  ''' The number of picked media of one conversation type.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media of the conversation type.</returns>
  Public Overloads Function Picked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer

    ' Narrows by conversation type, skill and language at once. As in the other upper-bound
    ' overloads, the lower cut-off of 0 keeps zero counters out of the total.
    Return getPicked(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)

  End Function

  ''' <summary>
  ''' The number of picked media of a skill and a language.
  ''' </summary>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer

    ' ConversationType.Undefined selects every conversation type per the generic overload's docs,
    ' so only skill, language and the upper bound narrow the count.
    Return getPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)

  End Function

#End Region

#Region "With Bounds"

#Region "Generic"

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp. If set to null, the whole data of the queried conversation state will be used.</param>
  ''' <param name="conversationState">The conversation state. Keep in mind, that the TimeStamp will be used for the "current state", if the state is still unchanged.</param>
  ''' <param name="conversationType">The conversation type. If set to ConversationType.Undefined, all conversation types will be used for the selection.</param>
  ''' <param name="skill">The skill. If set to Nothing, all skills will be used for the selection.</param>
  ''' <param name="language">The language. If set to Nothing, all languages will be used for the selection.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    ' This is the only Picked overload that forwards every argument unchanged. All others fill the
    ' filters they omit with Nothing, ConversationState.Initialized or ConversationType.Undefined.
    Return getPicked(timeStamp, conversationState, conversationType, skill, language, lower, upper)

  End Function

#End Region

#Region "Only Bounds"

  ''' <summary>
  ''' The number of picked media.
  ''' </summary>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media.</returns>
  Public Overloads Function Picked(lower As Integer, upper As Integer) As Integer

    ' With every filter widened, the result is the sum of each entry's Picked(lower, upper) over
    ' all result data. Under the documented bounds, lower 2 and upper 5 count the values 3, 4 and
    ' 5. A lower cut-off equal to or above the upper one leaves no value that can be counted.
    Return getPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function

#End Region

#Region "With Time Stamp"

  ''' <summary>
  ''' The number of picked media for the time stamp.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer

    ' The time stamp is kept and the state falls back to ConversationState.Initialized. The
    ' generic docs note that the time stamp is applied to the current state while that state is
    ' unchanged.
    Return getPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Integer

    ' Type Undefined plus Nothing for skill and language leave time stamp, state and the two
    ' bounds as the only filters.
    Return getPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer

    ' The state is not a parameter here, so ConversationState.Initialized is used together with
    ' the given type.
    Return getPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer

    ' Language is Nothing, so the count covers every language for this skill at the given time
    ' stamp.
    Return getPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    ' Skill is Nothing, so the count covers every skill for this language at the given time stamp.
    Return getPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer

    ' Skill and language are both Nothing, so the count spans all skills and languages for this
    ' state and type.
    Return getPicked(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer

    Return getPicked(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    Return getPicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    ' Conversation type is Undefined here, so all types are summed for the given skill and
    ' language.
    Return getPicked(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer

    Return getPicked(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    Return getPicked(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer

    Return getPicked(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    Return getPicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    ' The state is fixed to ConversationState.Initialized. A count for another state needs an
    ' overload that takes conversationState.
    Return getPicked(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    Return getPicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

  End Function

#End Region

#Region "Without Time Stamp"

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    ' Time stamp Nothing selects the whole data of the queried state per the generic docs. Every
    ' other filter is passed through unchanged.
    Return getPicked(Nothing, conversationState, conversationType, skill, language, lower, upper)

  End Function

#End Region

#Region "at this Moment"

  ''' <summary>
  ''' The number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(conversationState As ConversationState, lower As Integer, upper As Integer) As Integer

    ' The "at this Moment" overloads all pass Nothing as the time stamp. They differ from the
    ' time-stamp overloads only in that first argument.
    Return getPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media of one conversation type at this moment.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media of the conversation type.</returns>
  Public Overloads Function Picked(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer

    ' The state falls back to ConversationState.Initialized and there is no time stamp. Only the
    ' type and the bounds narrow the result.
    Return getPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media of a skill at this moment.
  ''' </summary>
  ''' <param name="skill">The skill.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media of the skill.</returns>
  Public Overloads Function Picked(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer

    ' Type Undefined and language Nothing leave the skill and the bounds as the only narrowing
    ' filters besides the default state.
    Return getPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media of a language at this moment.
  ''' </summary>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media of the language.</returns>
  Public Overloads Function Picked(language As Struct_Language, lower As Integer, upper As Integer) As Integer

    ' Type Undefined and skill Nothing leave the language and the bounds as the only narrowing
    ' filters besides the default state.
    Return getPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer

    Return getPicked(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer

    Return getPicked(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    Return getPicked(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    ' Type is Undefined, so this counts every conversation type for the given state, skill and
    ' language.
    Return getPicked(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer

    Return getPicked(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    Return getPicked(Nothing, conversationState, conversationType, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media of one conversation type at this moment.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media of the conversation type.</returns>
  Public Overloads Function Picked(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer

    Return getPicked(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media of one conversation type at this moment.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media of the conversation type.</returns>
  Public Overloads Function Picked(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    Return getPicked(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media of one conversation type at this moment.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media of the conversation type.</returns>
  Public Overloads Function Picked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    ' Passes the same arguments as the upper-bound overload with type, skill and language, except
    ' for the explicit lower cut-off. With lower 0 the two calls receive identical arguments.
    Return getPicked(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)

  End Function

  ''' <summary>
  ''' The number of picked media of a skill and a language at this moment.
  ''' </summary>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The number of picked media for the condition.</returns>
  Public Overloads Function Picked(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer

    ' Passes the same arguments as the upper-bound skill-and-language overload whenever lower is
    ' 0.
    Return getPicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

  End Function

#End Region

#End Region

  ''' <summary>
  ''' The number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp. If set to null, the whole data of the queried conversation state will be used.</param>
  ''' <param name="conversationState">The conversation state. Keep in mind, that the TimeStamp will be used for the "current state", if the state is still unchanged.</param>
  ''' <param name="conversationType">The conversation type. If set to ConversationType.Undefined, all conversation types will be used for the selection.</param>
  ''' <param name="skill">The skill. If set to Nothing, all skills will be used for the selection.</param>
  ''' <param name="language">The language. If set to Nothing, all languages will be used for the selection.</param>
  ''' <param name="lower">The lower cut-off value. Only counters with a value LARGER than the lower cut-off are counted.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The pick-up count.</returns>
  Private Function getPicked(timeStamp As TimeStamp,
                             conversationState As ConversationState,
                             conversationType As ConversationType,
                             skill As Struct_Skill,
                             language As Struct_Language,
                             lower As Integer,
                             upper As Integer) As Integer

    ' Any exception from building the key, selecting data, evaluating an entry or summing is
    ' caught below. The caller then receives 0, which cannot be told apart from an empty
    ' selection. Nothing is stored in that case, so the next call with the same arguments computes
    ' again.
    Try

      ' On a cache hit TryGetValue fills this. On a miss it is assigned from the computed sum
      ' before being stored.
      Dim resValue As Integer

      ' All seven arguments go into the key, both bounds included. A cached count is only correct
      ' for a caller if equal keys stand for equal filters and bounds.
      Dim cacheKeyWBounds As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

      ' On a miss the count is computed outside any lock. Two threads asking for the same key at
      ' once can both compute it, and the later write below wins.
      If PickedResults.TryGetValue(cacheKeyWBounds, resValue) = False Then

        ' getResultData is given the whole key, so the selection of entries is driven by it. Lower
        ' and upper are also passed to each entry's Picked in the sum below.
        Dim resData = getResultData(cacheKeyWBounds)

        ' An empty selection still produces a value that is stored. Repeated queries for a filter
        ' with no data are then answered from the cache as well.
        If resData.Count > 0 Then
          ' Each entry's Value reports its own count within the bounds, and these counts are
          ' added. For example, entries returning 2, 0 and 5 give 7. The Integer sum is checked,
          ' so a total above Integer.MaxValue throws OverflowException. That exception lands in
          ' the catch, and the call returns 0 without caching anything.
          resValue = resData.Sum(Function(e) e.Value.OutcomeHistogram.Picked(lower, upper))
        Else
          ' Stored like any other result, so an empty filter costs one data selection and is then
          ' served from the cache.
          resValue = 0
        End If

        ' The update delegate ignores any value another thread stored for this key in the meantime
        ' and writes this result over it. The key was built before the sum, so the stored value
        ' always belongs to these arguments.
        PickedResults.AddOrUpdate(cacheKeyWBounds, resValue, Function() resValue)

      End If

      ' Returns either the cached value or the one just stored. A cached value is not compared
      ' with current data.
      Return resValue

    Catch ex As Exception
      ' The failure is only traced. Nothing is rethrown, so callers see it solely as a 0 result.
      GeneralTrace.Trace.Error(ex)
    End Try

    ' Reached only after an exception, because both the hit path and the miss path return inside
    ' the Try.
    Return 0

  End Function

#End Region

#Region "Average Picked"

#Region "Without Bounds"

#Region "Generic"

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp. If set to null, the whole data of the queried conversation state will be used.</param>
  ''' <param name="conversationState">The conversation state. Keep in mind, that the TimeStamp will be used for the "current state", if the state is still unchanged.</param>
  ''' <param name="conversationType">The conversation type. If set to ConversationType.Undefined, all conversation types will be used for the selection.</param>
  ''' <param name="skill">The skill. If set to Nothing, all skills will be used for the selection.</param>
  ''' <param name="language">The language. If set to Nothing, all languages will be used for the selection.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double

    ' Passing 0 and Integer.MaxValue gives no effective upper cut-off, since no Integer counter
    ' can exceed Integer.MaxValue. Under the documented bounds, counters at 0 are still left out
    ' by the lower cut-off.
    Return getAveragePicked(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media.
  ''' </summary>
  ''' <returns>The average number of picked media.</returns>
  Public Overloads Function AveragePicked() As Double

    ' This is the broadest average: no time stamp, ConversationState.Initialized, all types,
    ' skills and languages, and the full bound range.
    Return getAveragePicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

#End Region

#Region "With Time Stamp"

  ''' <summary>
  ''' The average number of picked media for the time stamp.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp) As Double

    ' The time stamp is kept, the state falls back to ConversationState.Initialized, and all other
    ' filters are widened.
    Return getAveragePicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState) As Double

    ' Type Undefined and Nothing for skill and language leave time stamp and state as the only
    ' filters for the average.
    Return getAveragePicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType) As Double

    ' The state falls back to ConversationState.Initialized, so only the time stamp and the type
    ' narrow the average.
    Return getAveragePicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="skill">The skill.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, skill As Struct_Skill) As Double

    Return getAveragePicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, language As Struct_Language) As Double

    Return getAveragePicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double

    ' Skill and language are Nothing, so the average spans all of them for this time stamp, state
    ' and type.
    Return getAveragePicked(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="skill">The skill.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double

    Return getAveragePicked(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double

    Return getAveragePicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double

    Return getAveragePicked(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double

    Return getAveragePicked(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double

    Return getAveragePicked(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double

    Return getAveragePicked(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double

    Return getAveragePicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double

    ' The state is fixed to ConversationState.Initialized. Averages for other states need an
    ' overload that takes conversationState.
    Return getAveragePicked(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double

    Return getAveragePicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function

#End Region

#Region "at this Moment"

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double

    ' Time stamp Nothing selects the whole data of the queried state per the generic docs. The
    ' full bound range 0 to Integer.MaxValue is passed.
    Return getAveragePicked(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the condition at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState) As Double

    ' Only the state narrows this average. Type, skill and language are all widened.
    Return getAveragePicked(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for a conversation type at this moment.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <returns>The average of the number of picked media of the conversation type.</returns>
  Public Overloads Function AveragePicked(conversationType As ConversationType) As Double

    ' The state falls back to ConversationState.Initialized with no time stamp. Only the type
    ' narrows the average.
    Return getAveragePicked(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media of a skill at this moment.
  ''' </summary>
  ''' <param name="skill">The skill.</param>
  ''' <returns>The average of the number of picked media of the skill.</returns>
  Public Overloads Function AveragePicked(skill As Struct_Skill) As Double

    Return getAveragePicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media of a language at this moment.
  ''' </summary>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media of the language.</returns>
  Public Overloads Function AveragePicked(language As Struct_Language) As Double

    Return getAveragePicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, conversationType As ConversationType) As Double

    Return getAveragePicked(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="skill">The skill.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, skill As Struct_Skill) As Double

    Return getAveragePicked(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, language As Struct_Language) As Double

    Return getAveragePicked(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double

    Return getAveragePicked(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double

    Return getAveragePicked(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double

    Return getAveragePicked(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media of one conversation type at this moment.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <returns>The average of the number of picked media of the conversation type.</returns>
  Public Overloads Function AveragePicked(conversationType As ConversationType, skill As Struct_Skill) As Double

    Return getAveragePicked(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media of one conversation type at this moment.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media of the conversation type.</returns>
  Public Overloads Function AveragePicked(conversationType As ConversationType, language As Struct_Language) As Double

    Return getAveragePicked(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media of one conversation type at this moment.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media of the conversation type.</returns>
  Public Overloads Function AveragePicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double

    Return getAveragePicked(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' The average number of picked media of a skill and a language at this moment.
  ''' </summary>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(skill As Struct_Skill, language As Struct_Language) As Double

    ' Type is Undefined, so the average covers every conversation type for this skill and
    ' language.
    Return getAveragePicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function

#End Region

#End Region

#Region "With Upper Bound"

#Region "Generic"

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp. If set to null, the whole data of the queried conversation state will be used.</param>
  ''' <param name="conversationState">The conversation state. Keep in mind, that the TimeStamp will be used for the "current state", if the state is still unchanged.</param>
  ''' <param name="conversationType">The conversation type. If set to ConversationType.Undefined, all conversation types will be used for the selection.</param>
  ''' <param name="skill">The skill. If set to Nothing, all skills will be used for the selection.</param>
  ''' <param name="language">The language. If set to Nothing, all languages will be used for the selection.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double

    ' The upper-bound averages pass 0 as the lower cut-off, like the Picked upper-bound overloads.
    ' With upper 10, counters from 1 through 10 are taken into account under the documented
    ' bounds. Upper 0 leaves no value inside the range, because a value must be above 0 and at
    ' most 0.
    Return getAveragePicked(timeStamp, conversationState, conversationType, skill, language, 0, upper)

  End Function

#End Region

#Region "Only Bounds"

  ''' <summary>
  ''' The average number of picked media.
  ''' </summary>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(upper As Integer) As Double

    ' Only the upper bound narrows this average. With upper Integer.MaxValue it passes exactly the
    ' arguments of the parameterless AveragePicked.
    Return getAveragePicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function

#End Region

#Region "With Time Stamp"

  ''' <summary>
  ''' The average number of picked media for the time stamp.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, upper As Integer) As Double

    ' The time stamp and upper bound are kept, the state falls back to
    ' ConversationState.Initialized, and type, skill and language are widened.
    Return getAveragePicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double

    ' Type Undefined and Nothing for skill and language leave time stamp, state and the upper
    ' bound as filters.
    Return getAveragePicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of one conversation type.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media of the conversation type.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double

    Return getAveragePicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of a skill.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media of the skill.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double

    Return getAveragePicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of a language.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media of the language.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double

    Return getAveragePicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double

    ' Skill and language are Nothing, so the average spans all of them for this time stamp, state,
    ' type and upper bound.
    Return getAveragePicked(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double

    Return getAveragePicked(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double

    Return getAveragePicked(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double

    Return getAveragePicked(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double

    Return getAveragePicked(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double

    Return getAveragePicked(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of one conversation type.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media of the conversation type.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double

    Return getAveragePicked(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of one conversation type.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media of the conversation type.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double

    Return getAveragePicked(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of one conversation type.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media of the conversation type.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double

    ' The state is fixed to ConversationState.Initialized. With upper Integer.MaxValue this passes
    ' the same arguments as the time-stamp overload without a bound.
    Return getAveragePicked(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of a skill and a language.
  ''' </summary>
  ''' <param name="timeStamp">The time stamp.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double

    Return getAveragePicked(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)

  End Function

#End Region

#Region "Without Time Stamp"

  ''' <summary>
  ''' The average number of picked media for the conditions.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double

    ' Time stamp Nothing selects the whole data of the state per the generic docs. The remaining
    ' filters are passed through with lower fixed at 0.
    Return getAveragePicked(Nothing, conversationState, conversationType, skill, language, 0, upper)

  End Function

#End Region

#Region "at this Moment"

  ''' <summary>
  ''' The average number of picked media for the condition at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, upper As Integer) As Double

    ' Only the state and the upper bound narrow this average. Type, skill and language are all
    ' widened.
    Return getAveragePicked(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of one conversation type at this moment.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media of the conversation type.</returns>
  Public Overloads Function AveragePicked(conversationType As ConversationType, upper As Integer) As Double

    ' The state falls back to ConversationState.Initialized with no time stamp. Only the type and
    ' the upper bound narrow the average.
    Return getAveragePicked(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of a skill at this moment.
  ''' </summary>
  ''' <param name="skill">The skill.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media of the skill.</returns>
  Public Overloads Function AveragePicked(skill As Struct_Skill, upper As Integer) As Double

    Return getAveragePicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of a language at this moment.
  ''' </summary>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media of the language.</returns>
  Public Overloads Function AveragePicked(language As Struct_Language, upper As Integer) As Double

    Return getAveragePicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double

    Return getAveragePicked(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double

    Return getAveragePicked(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double

    Return getAveragePicked(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double

    Return getAveragePicked(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double

    Return getAveragePicked(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media for the conditions at this moment.
  ''' </summary>
  ''' <param name="conversationState">The conversation state.</param>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double

    Return getAveragePicked(Nothing, conversationState, conversationType, Nothing, language, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of one conversation type at this moment.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media of the conversation type.</returns>
  Public Overloads Function AveragePicked(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double

    Return getAveragePicked(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of one conversation type at this moment.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media of the conversation type.</returns>
  Public Overloads Function AveragePicked(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double

    Return getAveragePicked(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of one conversation type at this moment.
  ''' </summary>
  ''' <param name="conversationType">The conversation type.</param>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media of the conversation type.</returns>
  Public Overloads Function AveragePicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double

    Return getAveragePicked(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)

  End Function

  ''' <summary>
  ''' The average number of picked media of a skill and a language at this moment.
  ''' </summary>
  ''' <param name="skill">The skill.</param>
  ''' <param name="language">The language.</param>
  ''' <param name="upper">The upper cut-off value. Only counters with a value LOWER OR EQUAL to the upper cut-off are counted.</param>
  ''' <returns>The average of the number of picked media for the condition.</returns>
  Public Overloads Function AveragePicked(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double

    ' Type is Undefined, so every conversation type is averaged for this skill and language up to
    ' the given upper cut-off.
    Return getAveragePicked(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)

  End Function

#End Region

#End Region

#End Region

End Class
