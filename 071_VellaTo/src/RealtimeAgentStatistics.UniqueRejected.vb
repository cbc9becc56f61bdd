Imports RentaRen
Imports wellevex.Messaging
Imports wellevex.DataFlow
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions


Partial Public Class RealtimeAgentStatistics


#Region "UniqueRejected Counter"
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                ByVal timeStamp As TimeStamp,
                                ByVal agent As Struct_Agent,
                                ByVal upper As Integer) As Integer

        ' Lower is fixed at 0, so this builds the same key as (timeStamp, agent, 0, upper) and
        ' both calls share one cache entry.
        Return UniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific conversation type at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                               ByVal timeStamp As TimeStamp,
                               ByVal conversationType As ConversationType,
                               ByVal upper As Integer) As Integer

        ' An Integer in place of the conversation type resolves to the (timeStamp, lower, upper)
        ' overload, so the number becomes a lower bound, not a type. Lower is fixed at 0 here,
        ' which gives the same key as (timeStamp, conversationType, 0, upper).
        Return UniqueRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific skill at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                               ByVal timeStamp As TimeStamp,
                               ByVal skill As Struct_Skill,
                               ByVal upper As Integer) As Integer

        ' Lower 0 gives the same key, and so the same cached count, as (timeStamp, skill, 0,
        ' upper).
        Return UniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific language at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                               ByVal timeStamp As TimeStamp,
                               ByVal language As Struct_Language,
                               ByVal upper As Integer) As Integer

        ' Shares its cache entry with (timeStamp, language, 0, upper), since both pass lower 0.
        Return UniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific conversationtype
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal agent As Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal upper As Integer) As Integer

        ' With an Integer as the third argument the (timeStamp, agent, lower, upper) overload is
        ' chosen instead. Lower 0 gives the same cache entry as (timeStamp, agent,
        ' conversationType, 0, upper).
        Return UniqueRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific skill
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal agent As Struct_Agent,
                                    ByVal skill As Struct_Skill,
                                    ByVal upper As Integer) As Integer

        ' Conversation type is Undefined and language is Nothing. The key equals that of
        ' (timeStamp, agent, skill, 0, upper).
        Return UniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific skill by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal agent As Struct_Agent,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal upper As Integer) As Integer

        ' Only the conversation type is left open. Lower 0 gives the same key as the six-argument
        ' (timeStamp, agent, skill, language, 0, upper) call.
        Return UniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal agent As Struct_Agent,
                                    ByVal language As Struct_Language,
                                    ByVal upper As Integer) As Integer

        ' Same cache entry as (timeStamp, agent, language, 0, upper), since lower is fixed at 0.
        Return UniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific conversationtype by a specific skill
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    '''<param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal agent As Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal upper As Integer) As Integer

        ' Language is Nothing. This shares its key with (timeStamp, agent, conversationType,
        ' skill, 0, upper).
        Return UniqueRejected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific conversationtype by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    '''<param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal agent As Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As Struct_Language,
                                    ByVal upper As Integer) As Integer

        ' Skill is Nothing and lower is 0, the same key as (timeStamp, agent, conversationType,
        ' language, 0, upper).
        Return UniqueRejected(timeStamp, agent, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests at a specific time by a specific conversationtype by a specific skill
    ''' </summary>
    ''' <param name="timeStamp"></param>
    '''<param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal upper As Integer) As Integer

        ' The agent is Nothing. This shares its cache entry with (timeStamp, conversationType,
        ' skill, 0, upper).
        Return UniqueRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests at a specific time by a specific conversationtype by a specific skill by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    '''<param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal upper As Integer) As Integer

        ' The agent is the only open filter. The key matches (timeStamp, conversationType, skill,
        ' language, 0, upper).
        Return UniqueRejected(timeStamp, Nothing, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests at a specific time by a specific conversationtype by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    '''<param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As Struct_Language,
                                    ByVal upper As Integer) As Integer

        ' Agent and skill are Nothing. Lower 0 makes this the same entry as (timeStamp,
        ' conversationType, language, 0, upper).
        Return UniqueRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests at a specific time by a specific skill by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal upper As Integer) As Integer

        ' Agent is Nothing and the type is Undefined. This shares its key with (timeStamp, skill,
        ' language, 0, upper).
        Return UniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific conversationtype
    ''' </summary>
    ''' <param name="agent"></param>
    '''<param name="conversationType"></param>
    '''<param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal agent As Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal upper As Integer) As Integer

        ' An Integer as the second argument selects the (agent, lower, upper) overload instead of
        ' this one. The time stamp is Nothing and lower is 0, matching the key of (agent,
        ' conversationType, 0, upper).
        Return UniqueRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific skill
    ''' </summary>
    ''' <param name="agent"></param>
    '''<param name="skill"></param>
    '''<param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal agent As Struct_Agent,
                                    ByVal skill As Struct_Skill,
                                    ByVal upper As Integer) As Integer

        ' The time stamp is Nothing. Lower 0 gives the same entry as (agent, skill, 0, upper).
        Return UniqueRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific language
    ''' </summary>
    ''' <param name="agent"></param>
    '''<param name="language"></param>
    '''<param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal agent As Struct_Agent,
                                    ByVal language As Struct_Language,
                                    ByVal upper As Integer) As Integer

        ' No time stamp, skill or type filter. The key equals that of (agent, language, 0, upper).
        Return UniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific skill by a specific language
    ''' </summary>
    ''' <param name="agent"></param>
    '''<param name="skill"></param>
    '''<param name="language"></param>
    '''<param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                ByVal agent As Struct_Agent,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language,
                                ByVal upper As Integer) As Integer

        ' Only time stamp and type are open. This is the same cache entry as (agent, skill,
        ' language, 0, upper).
        Return UniqueRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific conversationtype by a specific skill
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                            ByVal agent As Struct_Agent,
                            ByVal conversationType As ConversationType,
                            ByVal skill As Struct_Skill,
                            ByVal upper As Integer) As Integer

        ' The time stamp and language are Nothing. This shares its key with (agent,
        ' conversationType, skill, 0, upper).
        Return UniqueRejected(Nothing, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific conversationtype by a specific language
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                        ByVal agent As Struct_Agent,
                                        ByVal conversationType As ConversationType,
                                        ByVal language As Struct_Language,
                                        ByVal upper As Integer) As Integer

        ' Time stamp and skill are Nothing. Lower 0 matches (agent, conversationType, language, 0,
        ' upper).
        Return UniqueRejected(Nothing, agent, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific conversationtype by a specific skill by a specific language
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                            ByVal agent As Struct_Agent,
                            ByVal conversationType As ConversationType,
                            ByVal skill As Struct_Skill,
                            ByVal language As Struct_Language,
                            ByVal upper As Integer) As Integer

        ' Every filter but the time stamp is set. The key equals that of (agent, conversationType,
        ' skill, language, 0, upper).
        Return UniqueRejected(Nothing, agent, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific conversationtype by a specific skill
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                            ByVal conversationType As ConversationType,
                            ByVal skill As Struct_Skill,
                            ByVal upper As Integer) As Integer

        ' Time stamp, agent and language are Nothing. This shares its entry with
        ' (conversationType, skill, 0, upper).
        Return UniqueRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function


    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific conversationtype by a specific language
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                 ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language,
                                 ByVal upper As Integer) As Integer

        ' Only type and language filter. Lower 0 gives the same key as (conversationType,
        ' language, 0, upper).
        Return UniqueRejected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)

    End Function


    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific conversationtype by a specific skill by a specific language
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                     ByVal conversationType As ConversationType,
                     ByVal skill As Struct_Skill,
                     ByVal language As Struct_Language,
                     ByVal upper As Integer) As Integer

        ' The time stamp and agent are Nothing. This is the same cache entry as (conversationType,
        ' skill, language, 0, upper).
        Return UniqueRejected(Nothing, Nothing, conversationType, skill, language, 0, upper)

    End Function


    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific skill by a specific language
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                     ByVal skill As Struct_Skill,
                     ByVal language As Struct_Language,
                     ByVal upper As Integer) As Integer

        ' The type is Undefined and time stamp and agent are Nothing. This matches (skill,
        ' language, 0, upper).
        Return UniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                    ByVal agent As Struct_Agent,
                    ByVal upper As Integer) As Integer

        ' Only the agent filters. Lower 0 makes this the same entry as (agent, 0, upper).
        Return UniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific conversationtype
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                    ByVal conversationType As ConversationType,
                    ByVal upper As Integer) As Integer

        ' Only an argument typed as ConversationType reaches this overload. An Integer in first
        ' place selects the (lower, upper) overload and is read as a lower bound. Lower is fixed
        ' at 0, so this shares a cache entry with (conversationType, 0, upper).
        Return UniqueRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific skill
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                    ByVal skill As Struct_Skill,
                    ByVal upper As Integer) As Integer

        ' Only the skill filters. This shares its key with (skill, 0, upper).
        Return UniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific language
    ''' </summary>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                    ByVal language As Struct_Language,
                    ByVal upper As Integer) As Integer

        ' Only the language filters. This is the same cache entry as (language, 0, upper).
        Return UniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' retrieves the amount of unique rejected skill requests
    ''' </summary>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                    ByVal lower As Integer,
                    ByVal upper As Integer) As Integer

        ' Every filter is left open: time stamp, agent, skill and language are Nothing and the
        ' type is Undefined. A call with two Integer arguments resolves here, not to the
        ' (conversationType, upper) overload.
        Return UniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                ByVal timeStamp As TimeStamp,
                ByVal lower As Integer,
                ByVal upper As Integer) As Integer

        ' Only the time stamp filters. Agent, skill and language are Nothing and the type is
        ' Undefined, the same values every overload uses for a filter it does not take.
        Return UniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                   ByVal timeStamp As TimeStamp,
                                   ByVal agent As Struct_Agent,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        ' Bounds pass through unchanged. With lower 0 this shares its entry with (timeStamp,
        ' agent, upper).
        Return UniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific conversation type at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                 ByVal timeStamp As TimeStamp,
                                 ByVal conversationType As ConversationType,
                                 ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer

        ' Called with lower 0, this builds the same key as (timeStamp, conversationType, upper).
        Return UniqueRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific skill at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                              ByVal timeStamp As TimeStamp,
                              ByVal skill As Struct_Skill,
                              ByVal lower As Integer,
                              ByVal upper As Integer) As Integer

        ' With lower 0 the cached count is shared with (timeStamp, skill, upper).
        Return UniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific language at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                           ByVal timeStamp As TimeStamp,
                           ByVal language As Struct_Language,
                           ByVal lower As Integer,
                           ByVal upper As Integer) As Integer

        ' Lower 0 gives the same key as (timeStamp, language, upper).
        Return UniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific conversationtype
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                ByVal timeStamp As TimeStamp,
                                ByVal agent As Struct_Agent,
                                ByVal conversationType As ConversationType,
                                ByVal lower As Integer,
                                ByVal upper As Integer) As Integer

        ' With lower 0 this is the same cache entry as (timeStamp, agent, conversationType,
        ' upper).
        Return UniqueRejected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific skill
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal agent As Struct_Agent,
                                    ByVal skill As Struct_Skill,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer

        ' Language is Nothing and the type is Undefined. With lower 0 this matches (timeStamp,
        ' agent, skill, upper).
        Return UniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific skill by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                            ByVal timeStamp As TimeStamp,
                            ByVal agent As Struct_Agent,
                            ByVal skill As Struct_Skill,
                            ByVal language As Struct_Language,
                            ByVal lower As Integer,
                            ByVal upper As Integer) As Integer

        ' Only the conversation type is left open. Lower 0 shares the entry of (timeStamp, agent,
        ' skill, language, upper).
        Return UniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal agent As Struct_Agent,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer

        ' With lower 0 the key equals that of (timeStamp, agent, language, upper).
        Return UniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific conversationtype by a specific skill
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    '''<param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                     ByVal timeStamp As TimeStamp,
                                     ByVal agent As Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer

        ' Language is Nothing. With lower 0 this shares its entry with (timeStamp, agent,
        ' conversationType, skill, upper).
        Return UniqueRejected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific conversationtype by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    '''<param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal agent As Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer

        ' Skill is Nothing. Lower 0 gives the key of (timeStamp, agent, conversationType,
        ' language, upper).
        Return UniqueRejected(timeStamp, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests at a specific time by a specific conversationtype by a specific skill
    ''' </summary>
    ''' <param name="timeStamp"></param>
    '''<param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer

        ' With lower 0 this matches (timeStamp, conversationType, skill, upper).
        Return UniqueRejected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests at a specific time by a specific conversationtype by a specific skill by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    '''<param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer

        ' Only the agent is open. Lower 0 shares the entry of (timeStamp, conversationType, skill,
        ' language, upper).
        Return UniqueRejected(timeStamp, Nothing, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests at a specific time by a specific conversationtype by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    '''<param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer

        ' With lower 0 this is the same key as (timeStamp, conversationType, language, upper).
        Return UniqueRejected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests at a specific time by a specific skill by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal timeStamp As TimeStamp,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer

        ' The type is Undefined. With lower 0 this matches (timeStamp, skill, language, upper).
        Return UniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific conversationtype
    ''' </summary>
    ''' <param name="agent"></param>
    '''<param name="conversationType"></param>
    '''<param name="lower"></param>
    '''<param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal agent As Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer

        ' The time stamp is Nothing. With lower 0 this shares its entry with (agent,
        ' conversationType, upper).
        Return UniqueRejected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific skill
    ''' </summary>
    ''' <param name="agent"></param>
    '''<param name="skill"></param>
    '''<param name="lower"></param>
    '''<param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal agent As Struct_Agent,
                                    ByVal skill As Struct_Skill,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer

        ' Lower 0 gives the same key as (agent, skill, upper).
        Return UniqueRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific language
    ''' </summary>
    ''' <param name="agent"></param>
    '''<param name="language"></param>
    '''<param name="lower"></param>
    '''<param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                    ByVal agent As Struct_Agent,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer

        ' With lower 0 the cached count is the one for (agent, language, upper).
        Return UniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific skill by a specific language
    ''' </summary>
    ''' <param name="agent"></param>
    '''<param name="skill"></param>
    '''<param name="language"></param>
    '''<param name="lower"></param>
    '''<param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                ByVal agent As Struct_Agent,
                                ByVal skill As Struct_Skill,
                                ByVal language As Struct_Language,
                                ByVal lower As Integer,
                                ByVal upper As Integer) As Integer

        ' Lower 0 shares the entry of (agent, skill, language, upper).
        Return UniqueRejected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific conversationtype by a specific skill
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                            ByVal agent As Struct_Agent,
                            ByVal conversationType As ConversationType,
                            ByVal skill As Struct_Skill,
                            ByVal lower As Integer,
                            ByVal upper As Integer) As Integer

        ' With lower 0 this matches (agent, conversationType, skill, upper).
        Return UniqueRejected(Nothing, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific conversationtype by a specific language
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                        ByVal agent As Struct_Agent,
                                        ByVal conversationType As ConversationType,
                                        ByVal language As Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer

        ' Lower 0 gives the key of (agent, conversationType, language, upper).
        Return UniqueRejected(Nothing, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent by a specific conversationtype by a specific skill by a specific language
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                            ByVal agent As Struct_Agent,
                            ByVal conversationType As ConversationType,
                            ByVal skill As Struct_Skill,
                            ByVal language As Struct_Language,
                            ByVal lower As Integer,
                            ByVal upper As Integer) As Integer

        ' Only the time stamp is open. With lower 0 this equals (agent, conversationType, skill,
        ' language, upper).
        Return UniqueRejected(Nothing, agent, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific conversationtype by a specific skill
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                            ByVal conversationType As ConversationType,
                            ByVal skill As Struct_Skill,
                            ByVal lower As Integer,
                            ByVal upper As Integer) As Integer

        ' With lower 0 this shares its entry with (conversationType, skill, upper).
        Return UniqueRejected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function


    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific conversationtype by a specific language
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                                 ByVal conversationType As ConversationType,
                                 ByVal language As Struct_Language,
                                 ByVal lower As Integer,
                                 ByVal upper As Integer) As Integer

        ' Lower 0 builds the same key as (conversationType, language, upper).
        Return UniqueRejected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

    End Function


    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific conversationtype by a specific skill by a specific language
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                     ByVal conversationType As ConversationType,
                     ByVal skill As Struct_Skill,
                     ByVal language As Struct_Language,
                     ByVal lower As Integer,
                     ByVal upper As Integer) As Integer

        ' With lower 0 this matches (conversationType, skill, language, upper).
        Return UniqueRejected(Nothing, Nothing, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific skill by a specific language
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                     ByVal skill As Struct_Skill,
                     ByVal language As Struct_Language,
                     ByVal lower As Integer,
                     ByVal upper As Integer) As Integer

        ' Lower 0 shares the entry of (skill, language, upper).
        Return UniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                    ByVal agent As Struct_Agent,
                    ByVal lower As Integer,
                    ByVal upper As Integer) As Integer

        ' An Integer as the second argument lands here rather than in the (agent,
        ' conversationType, upper) overload. With lower 0 this equals (agent, upper).
        Return UniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific conversationtype
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                    ByVal conversationType As ConversationType,
                    ByVal lower As Integer,
                    ByVal upper As Integer) As Integer

        ' With lower 0 this builds the same key as (conversationType, upper).
        Return UniqueRejected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific skill
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                    ByVal skill As Struct_Skill,
                    ByVal lower As Integer,
                    ByVal upper As Integer) As Integer

        ' Lower 0 shares the entry of (skill, upper).
        Return UniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests by a specific language
    ''' </summary>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(
                    ByVal language As Struct_Language,
                    ByVal lower As Integer,
                    ByVal upper As Integer) As Integer

        ' With lower 0 this matches (language, upper).
        Return UniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' ' retrieves the amount of unique rejected skill requests for the specific agent at a specific time by a specific conversationtype by a specific skill by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UniqueRejected(ByVal timeStamp As TimeStamp,
                                   ByVal agent As Struct_Agent,
                                   ByVal conversationType As ConversationType,
                                   ByVal skill As Struct_Skill,
                                   ByVal language As Struct_Language,
                                   ByVal lower As Integer,
                                   ByVal upper As Integer) As Integer

        ' All seven arguments go into the key, bounds included, so every distinct combination gets
        ' its own cache entry. UniqueRejected(agent, 5) and UniqueRejected(agent, 0, 5) build
        ' equal keys and share one entry, while UniqueRejected(agent, 0, 6) gets another. A hit
        ' depends on keys built from equal arguments comparing equal in the dictionary. The bounds
        ' are stored as given, and nothing here checks that lower is not above upper or that
        ' either is non-negative.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, conversationType, skill, language, lower, upper)

        Dim rejectedCount As Integer
        ' On a hit the stored count is returned at once, without reading the result data again. A
        ' count therefore stays as it was first computed for as long as its key remains in the
        ' cache.
        If UniqueRejectedResults.TryGetValue(key, rejectedCount) = False Then

            ' The same key selects the cache entry and is handed to getConversationResultData, so
            ' a count is always stored under the filter that produced it.
            Dim resultsData = getConversationResultData(key)

            ' When no entries match, the count is 0, and that 0 is cached like any other result.
            ' The key keeps answering 0 from the cache afterwards.
            If resultsData.Count > 0 Then
                ' Adds up UniqueRejected from each entry's Value, so entries holding 2, 0 and 5
                ' give 7. Enumerable.Sum over Integer is checked: a total above Integer.MaxValue
                ' throws OverflowException and nothing is cached for this key.
                rejectedCount = resultsData.Sum(Function(item)

                                                    Return item.Value.ConversationHistogram.UniqueRejected(lower, upper)

                                                End Function)
            Else
                rejectedCount = 0
            End If

            ' AddOrUpdate is used rather than TryAdd. If another thread stored this key after the
            ' lookup above missed, its value is overwritten with this call's count, so the last
            ' caller to finish decides what later lookups return.
            UniqueRejectedResults.AddOrUpdate(key, rejectedCount,
                                    Function([unused], value)

                                        ' The value already stored is ignored and this call's
                                        ' count is kept. ConcurrentDictionary may run this
                                        ' delegate more than once when threads contend, so it must
                                        ' do nothing but return.
                                        Return rejectedCount

                                    End Function)

        End If

        ' This is either the cached count or the one just computed. Under contention it can differ
        ' from what another thread has since left in the cache.
        Return rejectedCount

    End Function


#End Region


#Region "MaxUniqueRejected Counter"
    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected() As Integer
        ' The bounds are fixed at 0 and Integer.MaxValue, the full non-negative Integer range.
        ' None of the MaxUniqueRejected shortcuts lets a caller narrow them.
        Return MaxUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp) As Integer
        ' Only the time stamp filters, with the same fixed bounds as the parameterless form.
        Return MaxUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests for the specific agent at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer
        ' Type, skill and language are left open, and the bounds span 0 to Integer.MaxValue.
        Return MaxUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests for the specific conversation type at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
        ' Agent, skill and language are Nothing and the bounds are fixed.
        Return MaxUniqueRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests for the specific skill at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer
        ' Only time stamp and skill filter, with bounds fixed at 0 and Integer.MaxValue.
        Return MaxUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests for the specific language at a specific time
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer
        ' Only time stamp and language filter, with the full bound range.
        Return MaxUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests for the specific agent at a specific time by a specific conversationtype
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
        ' Skill and language are Nothing, and the bounds are fixed as in every shortcut here.
        Return MaxUniqueRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests for the specific agent at a specific time by a specific skill
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
        ' The type is Undefined and language is Nothing, with bounds from 0 to Integer.MaxValue.
        Return MaxUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests for the specific agent at a specific time by a specific skill by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        ' Only the conversation type is left open, with the fixed bounds.
        Return MaxUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests for the specific agent at a specific time by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
        ' The type is Undefined and skill is Nothing, with the full bound range.
        Return MaxUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests for the specific agent at a specific time by a specific conversationtype by a specific skill
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        ' Language is Nothing, and the bounds are fixed.
        Return MaxUniqueRejected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests for the specific agent at a specific time by a specific conversationtype by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        ' Skill is Nothing, with bounds from 0 to Integer.MaxValue.
        Return MaxUniqueRejected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests at a specific time by a specific conversationtype by a specific skill
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        ' Agent and language are Nothing, with the fixed bounds.
        Return MaxUniqueRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests at a specific time by a specific conversationtype by a specific skill by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        ' Only the agent is left open, and the bounds span the full range.
        Return MaxUniqueRejected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests at a specific time by a specific conversationtype by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        ' Agent and skill are Nothing, with bounds fixed at 0 and Integer.MaxValue.
        Return MaxUniqueRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests at a specific time by a specific skill by a specific language
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        ' The agent is Nothing and the type is Undefined, with the fixed bounds.
        Return MaxUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' retrieves the maximum amount of unique rejected skill requests for the specific agent by a specific conversationtype
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxUniqueRejected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
        ' Besides the parameterless form, this is the only MaxUniqueRejected shortcut here without
        ' a time stamp. It passes Nothing for it.
        Return MaxUniqueRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
#End Region

End Class
