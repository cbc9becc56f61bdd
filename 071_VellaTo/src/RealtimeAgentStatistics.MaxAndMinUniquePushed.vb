Imports System.Drawing
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Pushed"

#Region "Max"

    ''' <summary>
    ''' Gets the maximum number of unique pushed conversations to an agent in the specified interval
    ''' </summary>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks>If no skill or no agent is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(lower As Integer, upper As Integer) As Integer
        ' Unlike the Min overloads, no Max overload supplies default bounds, so every caller
        ' passes lower and upper. Filters that are not set go through as Nothing, and conversation
        ' type as ConversationType.Undefined.
        Return MaxUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill or no agent is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        ' Only the time stamp and bounds are set here. Agent, skill and language stay Nothing and
        ' the type stays Undefined.
        Return MaxUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        ' With timeStamp Nothing this builds the same key as the agent-only overload below, so
        ' both share one cache entry.
        Return MaxUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        ' The parameter shares its type's name, so inside this body ConversationType refers to the
        ' argument, not the enum type.
        Return MaxUniquePushed(timeStamp, agent, ConversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations to an agent in the specified interval
    ''' </summary>
    ''' <param name="agent">Nothing values will be interpreted as future and explicit values as type safe keys</param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>0 in case of no conversation on history</returns>
    Public Function MaxUniquePushed(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        ' This overload has no time stamp parameter and always passes Nothing for it. Every Max
        ' overload without a timeStamp parameter therefore shares cache entries with the timed
        ' overloads called with Nothing.
        Return MaxUniquePushed(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations to an agent for a skill in the specified interval
    ''' </summary>
    ''' <param name="agent">Nothing values will be interpreted as future and explicit values as type safe keys</param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>0 in case of no conversation on history</returns>
    Public Function MaxUniquePushed(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations to an agent for a language in the specified interval
    ''' </summary>
    ''' <param name="agent">Nothing values will be interpreted as future and explicit values as type safe keys</param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>0 in case of no conversation on history</returns>
    Public Function MaxUniquePushed(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations to an agent for a skill and language in the specified interval
    ''' </summary>
    ''' <param name="agent">Nothing values will be interpreted as future and explicit values as type safe keys</param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>0 in case of no conversation on history</returns>
    Public Function MaxUniquePushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations to an agent for a skill in the specified interval
    ''' </summary>
    ''' <param name="agent">Nothing values will be interpreted as future and explicit values as type safe keys</param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>0 in case of no conversation on history</returns>
    Public Function MaxUniquePushed(agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        ' Same forwarding as the timed overload with agent, type and skill, with the time stamp
        ' fixed to Nothing.
        Return MaxUniquePushed(Nothing, agent, ConversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations to an agent for a language in the specified interval
    ''' </summary>
    ''' <param name="agent">Nothing values will be interpreted as future and explicit values as type safe keys</param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>0 in case of no conversation on history</returns>
    Public Function MaxUniquePushed(agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations to an agent for a language in the specified interval
    ''' </summary>
    ''' <param name="agent">Nothing values will be interpreted as future and explicit values as type safe keys</param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns>0 in case of no conversation on history</returns>
    Public Function MaxUniquePushed(agent As Struct_Agent, ConversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, agent, ConversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MaxUniquePushed(ConversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MaxUniquePushed(ConversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MaxUniquePushed(ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MaxUniquePushed(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MaxUniquePushed(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        ' Same key as the timed agent overload called with a Nothing time stamp.
        Return MaxUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MaxUniquePushed(ConversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MaxUniquePushed(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maximum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MaxUniquePushed(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the maxium number of unique pushed conversations to an agent on a skill in the specified interval
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <param name="agent">Nothing values will be interpreted as future and explicit values as type safe keys</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MaxUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer

        ' Stays 0 until TryGetValue or the calculation below sets it.
        Dim maxPushed As Integer
        ' The bounds are used unchanged. No check that lower <= upper or that either is
        ' non-negative is made here, so a reversed pair such as 10 and 5 is still used, and
        ' cached, under its own key.

        ' The key is built from the arguments as received, including Nothing filters and Undefined
        ' type. Two calls match the same entry only when all seven values are equal. For example,
        ' agent A with bounds 0 and 5 and agent A with bounds 0 and 10 are two entries.
        Dim conversationKey As RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' A hit returns the stored value straight away, and this method never refreshes an
        ' existing entry. A value found once for a key is returned for that key from then on, even
        ' if the underlying conversation data changes.
        If Not MaxUniquePushedResults.TryGetValue(conversationKey, maxPushed) Then
            ' There is no lock between the miss above and the store below. Two threads missing on
            ' the same key can both run this query and both compute a value.
            Dim data = getConversationResultData(conversationKey)
            ' Enumerable.Max on an empty sequence of Integer throws InvalidOperationException, so
            ' the empty case is handled separately.
            If data.Count > 0 Then
                'save result
                maxPushed = data.Max(Function(a) a.Value.ConversationHistogram.MaxUniquePushed(lower, upper))
            Else
                ' With no data the result is 0, and that 0 is cached like any other result. A
                ' later call with the same key returns 0 without querying again.
                maxPushed = 0
            End If
            ' AddOrUpdate is used instead of TryAdd, so if another thread stored this key since
            ' the miss, its value is overwritten with this thread's result. The update delegate
            ' ignores the existing value. The last writer wins.
            MaxUniquePushedResults.AddOrUpdate(conversationKey, maxPushed, Function(k, v) maxPushed)
        End If

        ' Returns either the cached value or the one just computed. On a race it can differ from
        ' what the dictionary finally holds for the key.
        Return maxPushed

    End Function

#End Region

#Region "Min"

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>If no skill or no agent is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed() As Integer
        ' When no bounds are given, the Min overloads pass 0 and Integer.MaxValue, which together
        ' cover every non-negative Integer. A call here and one passing those bounds explicitly
        ' reach the target with identical arguments.
        Return MinUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill or no agent is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp) As Integer
        ' Only the time stamp is set, with full bounds. A Nothing time stamp here gives the same
        ' arguments as the parameterless overload above.
        Return MinUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        ' Agent plus time stamp with full bounds. Type stays Undefined and skill and language stay
        ' Nothing.
        Return MinUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        ' Conversation type is the third argument of the target. Passing
        ' ConversationType.Undefined here gives the same arguments as the time-stamp-only
        ' overload.
        Return MinUniquePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return MinUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return MinUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MinUniquePushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MinUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return MinUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniquePushed(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniquePushed(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <returns>Conversations grouped by skill/smart Target if no skill was specified</returns>
    Public Function MinUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniquePushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <returns>Conversations grouped by skill/smart Target if no skill was specified</returns>
    Public Function MinUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePushed(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <returns>Conversations grouped by skill/smart Target if no skill was specified</returns>
    Public Function MinUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniquePushed(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <returns>Conversations grouped by skill/smart Target if no skill was specified</returns>
    Public Function MinUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations to an agent
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(agent As Struct_Agent, ConversationType As ConversationType) As Integer
        ' This overload has no time stamp parameter and always passes Nothing for it. The same
        ' holds for every Min overload below that lacks a timeStamp parameter.
        Return MinUniquePushed(Nothing, agent, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations to an agent
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations to an agent
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(agent As Struct_Agent, language As Struct_Language) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations to an agent
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations to an agent
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations to an agent
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(agent As Struct_Agent, ConversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations to an agent
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePushed(Nothing, agent, ConversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(ConversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(ConversationType As ConversationType, language As Struct_Language) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(agent As Struct_Agent) As Integer
        ' Same arguments as the timed agent overload called with a Nothing time stamp.
        Return MinUniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(ConversationType As ConversationType) As Integer
        ' Passing ConversationType.Undefined gives the same arguments as the parameterless
        ' overload.
        Return MinUniquePushed(Nothing, Nothing, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(skill As Struct_Skill) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the minimum number of all pushed conversations
    ''' </summary>
    ''' <returns></returns>
    Public Function MinUniquePushed(language As Struct_Language) As Integer
        Return MinUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

#End Region

#Region "<="

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>If no skill or no agent is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(upper As Integer) As Integer
        ' The "<=" overloads fix lower at 0 and take only upper from the caller. For example,
        ' upper 5 forwards the bounds 0 and 5. The default Integer.MaxValue is replaced by the
        ' caller's value.
        Return MinUniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill or no agent is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, upper As Integer) As Integer
        ' Same as the timed overload without bounds, except that upper comes from the caller.
        Return MinUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function


    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function


    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        ' Agent and conversation type with the caller's upper. Skill and language stay Nothing and
        ' lower stays 0.
        Return MinUniquePushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function


    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <param name="timeStamp">if nothing is entered the current timestamp will be taken</param>
    ''' <returns></returns>
    ''' <remarks>If no skill is specified the result will be grouped by these keys</remarks>
    Public Function MinUniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinUniquePushed(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <returns>Conversations grouped by skill/smart Target if no skill was specified</returns>
    Public Function MinUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        ' No agent is passed. Agent stays Nothing while type, skill and upper come from the
        ' caller.
        Return MinUniquePushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the minimum number of unique pushed conversations to an agent on a skill
    ''' </summary>
    ''' <returns>Conversations grouped by skill/smart Target if no skill was specified</returns>
    Public Function MinUniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        ' Agent stays Nothing while type, skill, language and upper come from the caller, with
        ' lower fixed at 0.
        Return MinUniquePushed(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

#End Region

#End Region

End Class
