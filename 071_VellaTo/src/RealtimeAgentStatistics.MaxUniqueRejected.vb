Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region "MaxUniqueRejected Dictionary"

#Region "MaxUniqueRejected Overloads"

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                   ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        ' Overloads without a bounds argument pass lower 0 and upper Integer.MaxValue, the widest
        ' range an Integer allows. Every omitted filter is passed as Nothing, and an omitted type
        ' is passed as ConversationType.Undefined. They all end in the seven-argument method, so
        ' each combination of arguments gets its own cache entry.
        Return MaxUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                   ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                   ByVal skill As GeneralDefinitions.Struct_Skill,
                                   ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueRejected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                   ByVal conversationType As ConversationType,
                                   ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueRejected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As GeneralDefinitions.Struct_Skill,
                                   ByVal language As GeneralDefinitions.Struct_Language) As Integer
        ' This is the most specific overload without a period or bounds, and its upper is
        ' Integer.MaxValue. Anything narrower needs a TimeStamp or explicit bounds.
        Return MaxUniqueRejected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal conversationType As ConversationType,
                                   ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal conversationType As ConversationType,
                                   ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal conversationType As ConversationType,
                                   ByVal skill As GeneralDefinitions.Struct_Skill,
                                   ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal skill As GeneralDefinitions.Struct_Skill,
                                   ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MaxUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal conversationType As ConversationType) As Integer
        ' Passing ConversationType.Undefined here builds the same key as
        ' MaxUniqueRejected(Integer.MaxValue). Both leave every other filter unset and the bounds
        ' at 0 and Integer.MaxValue, so the two calls share one cache entry.
        Return MaxUniqueRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' return the maximum number of unique rejections matching the given input
    ''' </summary>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal upper As Integer) As Integer
        ' A lone Integer is taken as upper, not lower, so MaxUniqueRejected(5) means lower 0 and
        ' upper 5. Swapping that meaning would silently change every caller of this form.
        Return MaxUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        ' With a time period and one Integer, the Integer is still upper and lower stays 0.
        Return MaxUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="conversationType"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        ' From here the overloads take no TimeStamp and pass it as Nothing, with the caller's
        ' upper and lower fixed at 0.
        Return MaxUniqueRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="conversationType"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Two Integers are lower then upper. MaxUniqueRejected(2, 10) keeps lower 2 and upper 10
        ' and leaves every other filter unset.
        Return MaxUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Unlike the TimeStamp overload that takes only upper, this one passes the caller's lower
        ' through.
        Return MaxUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="conversationType"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' From here on both bounds come from the caller and the period is Nothing.
        Return MaxUniqueRejected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="agent"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="conversationType"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary></summary>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

#End Region

#End Region

    ''' <summary></summary>
    ''' <param name="timeStamp">The period in which the rejections are evaluated.</param>
    ''' <param name="agent"></param>
    ''' <param name="ConversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>maximum number of unique rejections</returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' All seven arguments, including lower and upper, go into the key. Calls that differ in
        ' any one of them, even only in the bounds, are computed and cached separately. The same
        ' key is handed to getConversationResultData, so the cache entry and the selection always
        ' describe the same filter.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' This is the out target of TryGetValue and then the result. On a miss TryGetValue leaves
        ' it at 0.
        Dim count As Integer
        ' A hit returns without reading the conversation data. A cached 0 is a hit too, so an
        ' empty result is not recomputed. This method only adds or replaces entries and never
        ' removes one, so once a key is stored it keeps returning its value here.
        If MaxUniqueRejectedResults.TryGetValue(key, count) Then Return count

        ' The selection is filtered by the key alone, and this method applies no further filter of
        ' its own.
        Dim selection As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
        ' Count is taken first so that Max is never called on an empty selection, because Max over
        ' an empty sequence of non-nullable numbers throws InvalidOperationException. If the
        ' selection is lazy, Count and Max each enumerate it once.
        Dim answerCount As Integer = selection.Count
        If answerCount > 0 Then
            ' The result is the single largest UniqueRejected value among the matching entries,
            ' not a sum. Entries holding 2, 5 and 3 give 5.
            count = selection.Max(Function(e) e.Value.ConversationHistogram.MaxUniqueRejected(lower, upper))
        Else
            ' No matching entry gives 0, and that 0 is cached like any other result. Callers
            ' therefore see the same value for no data as for data with no rejections.
            count = 0
        End If

        ' AddOrUpdate is used rather than TryAdd because another caller may have stored the same
        ' key since the TryGetValue miss. The update function ignores the stored value and writes
        ' this call's count, so the last writer wins. Both values come from the same key, so they
        ' can differ only if the conversation data changed between the two reads.
        MaxUniqueRejectedResults.AddOrUpdate(key, count, Function(s, i)
                                                             ' The update function returns the count captured
                                                             ' from this call; the key and the existing value it
                                                             ' receives are not used.
                                                             Return count
                                                         End Function)

        ' This returns the value this call computed. A concurrent caller may have stored a
        ' different one for the same key, and later hits return whichever was written last.
        Return count
    End Function

End Class
