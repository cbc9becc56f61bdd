Imports wellevex.CoreLib
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region "Average Presented"

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="skill"></param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(skill As GeneralDefinitions.Struct_Skill, upper As Int32) As Double
    ' Lower is fixed at 0, so this builds the same key as AveragePresented(skill, 0, upper) and
    ' returns the same cached value. Only the skill and the upper limit narrow the result.
    Return AveragePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="language"></param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(language As GeneralDefinitions.Struct_Language, upper As Int32) As Double
    ' Lower is fixed at 0, so this builds the same key as AveragePresented(language, 0, upper) and
    ' shares its cache entry.
    Return AveragePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(lower As Int32, upper As Int32) As Double
    ' Every overload forwards to the seven-argument form in one fixed order: time stamp, agent,
    ' type, skill, language, lower, upper. Lower and upper are both Int32, so swapping them would
    ' still compile and silently change the key. Keep that order when adding overloads. Only the
    ' limits narrow this key.
    Return AveragePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp,
    lower As Int32, upper As Int32) As Double
    ' The key differs from the one built by AveragePresented(lower, upper) only in the time stamp,
    ' so each period gets its own cache entry.
    Return AveragePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="agent"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
    lower As Int32, upper As Int32) As Double
    ' Passing a default agent builds the same key as AveragePresented(timeStamp, lower, upper).
    Return AveragePresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="conversationType"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, conversationType As ConversationType,
    lower As Int32, upper As Int32) As Double
    ' A type of ConversationType.Undefined builds the same key as AveragePresented(timeStamp,
    ' lower, upper), because that is the value the other overloads forward when no type is given.
    Return AveragePresented(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="skill"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill,
    lower As Int32, upper As Int32) As Double
    ' Passing a default skill builds the same key as AveragePresented(timeStamp, lower, upper).
    Return AveragePresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    ' Passing a default language builds the same key as AveragePresented(timeStamp, lower, upper).
    Return AveragePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="agent"></param>
  ''' <param name="conversationType"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
    conversationType As ConversationType,
    lower As Int32, upper As Int32) As Double
    ' With ConversationType.Undefined this builds the same key as AveragePresented(timeStamp,
    ' agent, lower, upper).
    Return AveragePresented(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="agent"></param>
  ''' <param name="skill"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
    skill As GeneralDefinitions.Struct_Skill,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="agent"></param>
  ''' <param name="skill"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
    skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="agent"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
    language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="agent"></param>
  ''' <param name="conversationType"></param>
  ''' <param name="skill"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
    conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="agent"></param>
  ''' <param name="conversationType"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
    conversationType As ConversationType, language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(timeStamp, agent, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="conversationType"></param>
  ''' <param name="skill"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, conversationType As ConversationType,
    skill As GeneralDefinitions.Struct_Skill,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="conversationType"></param>
  ''' <param name="skill"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, conversationType As ConversationType,
    skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(timeStamp, Nothing, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="conversationType"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, conversationType As ConversationType,
    language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="skill"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="agent"></param>
  ''' <param name="conversationType"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType,
    lower As Int32, upper As Int32) As Double
    ' With ConversationType.Undefined this builds the same key as AveragePresented(agent, lower,
    ' upper). The time stamp goes as Nothing, so the result is not narrowed to a period.
    Return AveragePresented(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="agent"></param>
  ''' <param name="skill"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="agent"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="agent"></param>
  ''' <param name="skill"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(agent As GeneralDefinitions.Struct_Agent,
    skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="agent"></param>
  ''' <param name="conversationType"></param>
  ''' <param name="skill"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType,
    skill As GeneralDefinitions.Struct_Skill,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(Nothing, agent, conversationType, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="agent"></param>
  ''' <param name="conversationType"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType,
    language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(Nothing, agent, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="agent"></param>
  ''' <param name="skill"></param>
  ''' <param name="language"></param>
  ''' <param name="conversationType"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(agent As GeneralDefinitions.Struct_Agent,
    conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    ' The signature order is agent, type, skill, language, which is also the order forwarded. The
    ' param tags list the type last, so go by the signature when calling.
    Return AveragePresented(Nothing, agent, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="conversationType"></param>
  ''' <param name="skill"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
    lower As Int32, upper As Int32) As Double
    ' With ConversationType.Undefined this builds the same key as AveragePresented(skill, lower,
    ' upper).
    Return AveragePresented(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="conversationType"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    ' With ConversationType.Undefined this builds the same key as AveragePresented(language,
    ' lower, upper).
    Return AveragePresented(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="conversationType"></param>
  ''' <param name="skill"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(Nothing, Nothing, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="skill"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    ' Passing a default skill builds the same key as AveragePresented(language, lower, upper).
    Return AveragePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="agent"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(agent As GeneralDefinitions.Struct_Agent,
    lower As Int32, upper As Int32) As Double
    ' Passing a default agent builds the same key as AveragePresented(lower, upper).
    Return AveragePresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="conversationType"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(conversationType As ConversationType,
    lower As Int32, upper As Int32) As Double
    ' With ConversationType.Undefined this builds the same key as AveragePresented(lower, upper).
    Return AveragePresented(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="skill"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(skill As GeneralDefinitions.Struct_Skill,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double
    Return AveragePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Returns the average presented per handled in seconds. This is not an average agent condition.
  ''' </summary>
  ''' <param name="timeStamp"></param>
  ''' <param name="agent"></param>
  ''' <param name="conversationType"></param>
  ''' <param name="skill"></param>
  ''' <param name="language"></param>
  ''' <param name="lower">Lower limit on presented in seconds.</param>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <exception cref="IndexOutOfRangeException"></exception>
  ''' <exception cref="ArgumentOutOfRangeException"></exception>
  ''' <returns>Returns the average presented in seconds.</returns>
  Public Function AveragePresented(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language,
    lower As Int32, upper As Int32) As Double

    'create a new key for the result cache
    Dim ResultKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

    ' TryGetValue writes Result on both outcomes, setting it to 0 on a miss, so no initial value
    ' is needed. On a miss the value is then replaced by the computed average.
    Dim Result As Double

    'does the result already exist in the cache?
    If Not AveragePresentedResults.TryGetValue(ResultKey, Result) Then

      'get the data
      Dim ConversationResult As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(ResultKey)

      'calculate the result
      If ConversationResult.Count > 0 Then
        ' Average over an empty sequence throws InvalidOperationException, which is why the count
        ' is checked first. Count and Average each enumerate the sequence, so a deferred query is
        ' evaluated twice. Each entry gives its average presented count over the bins in
        ' lower..upper: averages of 30, 45 and 61.5 give (30 + 45 + 61.5) / 3 = 45.5.
        Result = ConversationResult.Average(Function(x) x.Value.ConversationHistogram.AverageTotalPresented(lower, upper))
      Else
        ' With no matching conversations the result is 0. That 0 is cached like any other value,
        ' so callers cannot tell "no data" from an average of zero. Once a key is in the cache,
        ' this method returns the stored value without reading the data again. If two threads miss
        ' on the same key at the same time, both compute a value, and AddOrUpdate keeps whichever
        ' is written last.
        Result = 0
      End If

      'add result to cache
      AveragePresentedResults.AddOrUpdate(ResultKey, Result, Function(x, y) Result)

    End If

    'return the result
    Return Result

  End Function

#End Region

#Region "Presented Duration"

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration() As TimeSpan
    ' Lower 0 and upper Int32.MaxValue are the widest limits these overloads pass. 2,147,483,647
    ' seconds is about 24,855 days, roughly 68 years. This call therefore forwards the same values
    ' as PresentedDuration(Int32.MaxValue).
    Return PresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp) As TimeSpan
    ' Forwards the same values as PresentedDuration(timeStamp, Int32.MaxValue).
    Return PresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As TimeSpan
    ' Passing a default agent forwards the same values as PresentedDuration(timeStamp).
    Return PresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
    ' With ConversationType.Undefined this forwards the same values as
    ' PresentedDuration(timeStamp).
    Return PresentedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
    ' Passing a default skill forwards the same values as PresentedDuration(timeStamp).
    Return PresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As TimeSpan
    ' Passing a default language forwards the same values as PresentedDuration(timeStamp).
    Return PresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
    Return PresentedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
    Return PresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
    Return PresentedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
    Return PresentedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
    ' With ConversationType.Undefined this forwards the same values as PresentedDuration(agent).
    Return PresentedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
    Return PresentedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
    Return PresentedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(Nothing, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(Nothing, agent, conversationType, skill, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
    ' With ConversationType.Undefined this forwards the same values as PresentedDuration(skill).
    Return PresentedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
    ' With ConversationType.Undefined this forwards the same values as
    ' PresentedDuration(language).
    Return PresentedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(Nothing, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan
    ' Passing a default agent forwards the same values as PresentedDuration().
    Return PresentedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(conversationType As ConversationType) As TimeSpan
    ' The argument must be typed as ConversationType to reach this overload. A plain integer binds
    ' to PresentedDuration(upper As Int32) instead and is read as an upper limit in seconds. With
    ' ConversationType.Undefined this forwards the same values as PresentedDuration().
    Return PresentedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan
    Return PresentedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan
    Return PresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(upper As Int32) As TimeSpan
    ' Every PresentedDuration overload in this region forwards lower as 0. A lower bound is only
    ' reachable through the seven-argument form. With upper set to Int32.MaxValue, this forwards
    ' the same values as PresentedDuration().
    Return PresentedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, upper As Int32) As TimeSpan
    ' With upper set to Int32.MaxValue, this forwards the same values as
    ' PresentedDuration(timeStamp).
    Return PresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Int32) As TimeSpan
    ' Passing a default agent forwards the same values as PresentedDuration(timeStamp, upper).
    Return PresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As TimeSpan
    ' With ConversationType.Undefined this forwards the same values as
    ' PresentedDuration(timeStamp, upper).
    Return PresentedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
    Return PresentedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
    Return PresentedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Int32) As TimeSpan
    ' With upper set to Int32.MaxValue, this forwards the same values as
    ' PresentedDuration(timeStamp, agent, conversationType).
    Return PresentedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
    Return PresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
    Return PresentedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
    Return PresentedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
    Return PresentedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Returns the presented duration.
  ''' </summary>
  ''' <param name="upper">Upper limit on presented in seconds.</param>
  ''' <returns>Returns the presented duration.</returns>
  Public Function PresentedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
    Return PresentedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
  End Function

#End Region

End Class
