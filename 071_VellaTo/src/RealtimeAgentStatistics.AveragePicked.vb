Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics
#Region " AveragePicked "
    Public Function AveragePicked(conversationType As ConversationType, language As Struct_Language) As Double
        ' Every overload forwards to the seven-argument AveragePicked. Filters an overload
        ' does not take are passed as Nothing, or ConversationType.Undefined for the type.
        ' Overloads without an attempt range pass lower 0 and upper Integer.MaxValue, so no
        ' attempt number above zero is excluded by the range.
        Return AveragePicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time for the conversation type and skill (+language if specified)
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        ' Same as the conversation type and language overload, with the skill also placed in
        ' the key. A skill-only call and this call with the same skill therefore get separate
        ' cache entries.
        Return AveragePicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time for the skill (+language if specified)
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(skill As Struct_Skill, language As Struct_Language) As Double
        ' The conversation type is always passed as ConversationType.Undefined here, never
        ' Nothing, so keys built by the skill overloads line up with the other overloads that
        ' omit a type.
        Return AveragePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time for the agent
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent) As Double
        ' Only the agent goes into the key. Time stamp, skill and language are Nothing and the
        ' attempt range is 0 to Integer.MaxValue.
        Return AveragePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time for the conversation type
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(conversationType As ConversationType) As Double
        ' An enum argument binds here, while a plain Integer argument binds to the upper
        ' overload below. When calling with a number, check which overload the compiler picks.
        Return AveragePicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePicked(skill As Struct_Skill) As Double
        Return AveragePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function AveragePicked(language As Struct_Language) As Double
        Return AveragePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(upper As Integer) As Double
        ' Lower is fixed at 0. AveragePicked(5) and AveragePicked(0, 5) therefore build the
        ' same key and share one cache entry.
        Return AveragePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, upper As Integer) As Double
        ' Overloads that take a time stamp and an upper bound still pass lower 0. Only the
        ' lower-and-upper overloads further down change the low end of the range.
        Return AveragePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(conversationType As ConversationType, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(skill As Struct_Skill, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(language As Struct_Language, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(lower As Integer, upper As Integer) As Double
        ' Both bounds go into the key unchanged and are not checked or reordered here.
        ' AveragePicked(2, 5) and AveragePicked(5, 2) build different keys and are cached
        ' separately.
        Return AveragePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(agent As Struct_Agent, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Calculates the average speaking time of realtime data with a pick result with an attempt number greater than or equal to the lower attempt number and less than or equal to the upper attempt number
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="ConversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AveragePicked(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        ' The key holds all seven filter values. Two calls share a cached result only when
        ' their keys compare equal, so the key must take part in equality for every field for
        ' the cache to stay correct.
        Dim containerKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' Receives the cached value on a hit, otherwise the freshly computed average. It is
        ' an average count of picks.
        Dim averagePickedValue As Double

        ' The cache is read first so that repeated calls with the same filters skip the data
        ' scan. On a miss the average is built from the conversation data selected by the same
        ' key.
        If AveragePickedResults.TryGetValue(containerKey, averagePickedValue) = False Then
            '   Bepaal de daadwerkelijke gearriveerde conversations
            Dim ConversationResults = getConversationResultData(containerKey)
            ' Enumerable.Average throws InvalidOperationException on an empty sequence, so an
            ' empty result set is handled separately.
            If ConversationResults.Count > 0 Then
                ' This averages one value per entry, its average picked count over the bins in
                ' lower..upper. Each entry weighs the same regardless of
                ' how many pickups lie behind it. Entries averaging 10 and 20 give
                ' 15.
                averagePickedValue = ConversationResults.Average(Function(entry) entry.Value.ConversationHistogram.AverageTotalPicked(lower, upper))
            Else
                ' With no matching conversations the result is 0, and that 0 is cached like a
                ' real average. A caller cannot tell "no data" apart from a zero average.
                averagePickedValue = 0
            End If
            ' If another thread stored a value for this key after the TryGetValue miss, the
            ' update delegate returns the existing value, so the entry keeps the first result.
            ' This call still returns the value it computed itself, and the two can differ if
            ' the data changed in between.
            AveragePickedResults.AddOrUpdate(containerKey, averagePickedValue, Function(key, value) value)
        End If

        ' The return value is in milliseconds, unlike PickedDuration, which returns a
        ' TimeSpan.
        Return averagePickedValue
    End Function
#End Region
#Region " PickedDuration "
    ''' <summary>
    ''' Totals over everything: no time stamp, agent, skill or language,
    ''' ConversationType.Undefined, and attempt numbers 0 to Integer.MaxValue. Every
    ''' PickedDuration overload forwards to the seven-argument PickedDuration. The allowRing
    ''' behaviour in the remarks below is not a parameter of these overloads.
    ''' </summary>
    Public Function PickedDuration() As TimeSpan
        Return PickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Claculates the total amount of time that it took before a conversation was picked in the specified timestamp
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <returns></returns>
    ''' <remarks>allowRing = False, if the conversation is ringing, the amount that the conversation waited ringing up to 'now' is not counted. When allowRing = true, the entire RingingTime of the conversation is counted</remarks>
    Public Function PickedDuration(timeStamp As TimeStamp) As TimeSpan
        ' Only the time stamp goes into the filter. The attempt range is the full 0 to
        ' Integer.MaxValue, so no overload in this region restricts attempt numbers.
        Return PickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Claculates the total amount of time that it took before a conversation was picked by the specified agent in the specified tim
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <returns></returns>
    ''' <remarks>allowRing = False, if the conversation is ringing, the amount that the conversation waited ringing up to 'now' is not counted. When allowRing = true, the entire RingingTime of the conversation is counted</remarks>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        ' The conversation type stays ConversationType.Undefined. Combine agent and type
        ' through the three-argument overload below.
        Return PickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Claculates the total amount of time that it took before a conversation of the specified conversation type was picked in the specified timestamp
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks>allowRing = False, if the conversation is ringing, the amount that the conversation waited ringing up to 'now' is not counted. When allowRing = true, the entire RingingTime of the conversation is counted</remarks>
    Public Function PickedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Claculates the total amount of time that it took before a conversation requiring the specified skill was picked in the specified timestamp
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks>allowRing = False, if the conversation is ringing, the amount that the conversation waited ringing up to 'now' is not counted. When allowRing = true, the entire RingingTime of the conversation is counted</remarks>
    Public Function PickedDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Claculates the total amount of time that it took before a conversation requiring the specified language was picked in the specified timestamp
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks>allowRing = False, if the conversation is ringing, the amount that the conversation waited ringing up to 'now' is not counted. When allowRing = true, the entire RingingTime of the conversation is counted</remarks>
    Public Function PickedDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Claculates the total amount of time that it took before a conversation of the specified conversation type was picked by the specified agent in the specified timestamp
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks>allowRing = False, if the conversation is ringing, the amount that the conversation waited ringing up to 'now' is not counted. When allowRing = true, the entire RingingTime of the conversation is counted</remarks>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        ' Skill and language are Nothing here, so only time stamp, agent and conversation type
        ' go into the filter.
        Return PickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Claculates the total amount of time that it took before a conversation requiring a specific skill was picked by the specified agent in the specified timestamp
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks>allowRing = False, if the conversation is ringing, the amount that the conversation waited ringing up to 'now' is not counted. When allowRing = true, the entire RingingTime of the conversation is counted</remarks>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return PickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Claculates the total amount of time that it took before a conversation requiring a specific language was picked by the specified agent in the specified timestamp
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks>allowRing = False, if the conversation is ringing, the amount that the conversation waited ringing up to 'now' is not counted. When allowRing = true, the entire RingingTime of the conversation is counted</remarks>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        ' The conversation type is not taken here and is always passed as
        ' ConversationType.Undefined, even though agent, skill and language are all given.
        Return PickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Claculates the total amount of time that it took before a conversation requiring a specific language was picked by the specified agent in the specified timestamp
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks>allowRing = False, if the conversation is ringing, the amount that the conversation waited ringing up to 'now' is not counted. When allowRing = true, the entire RingingTime of the conversation is counted</remarks>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
        ' Same as the previous overload without the skill, which is passed as Nothing.
        Return PickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
#End Region
End Class
