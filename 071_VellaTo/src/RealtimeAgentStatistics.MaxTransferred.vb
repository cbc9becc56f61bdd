Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(Nothing, Skill, Nothing, 1, 3)
    ''' The method returns the max. number of customers that could not be forwarded based on the Skill based on the condition that they could not be forwarded between 1 and 3 times.
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        ' This is the only MaxTransferred overload that takes a time stamp but no lower bound.
        ' Like every overload without a lower argument, it fixes the lower bound at 0, so the
        ' range searched is 0 to upper.
        Return MaxTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(Agent, Nothing, 3)
    ''' The method returns the max. number of customers that could not be forwarded by Agent based on the condition that they could not be forwarded less than 3 times.
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(agent As Struct_Agent, conversationType As ConversationType, upper As Int32) As Int32
        ' Filters the overload leaves out are passed as Nothing, and the conversation type as
        ' ConversationType.Undefined. The key is therefore built from the same arguments as a
        ' direct call to the seven-argument form with those values.
        Return MaxTransferred(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(Agent, Skill, 3)
    ''' The method returns the max. number of customers that could not be forwarded by Agent based on the Skill based on the condition that they could not be forwarded less than 3 times.
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(agent As Struct_Agent, skill As Struct_Skill, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(Agent, Language, 3)
    ''' The method returns the max. number of customers that could not be forwarded by Agent based on the Language based on the condition that they could not be forwarded less than 3 times.
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(agent As Struct_Agent, language As Struct_Language, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(Agent, Skill, Language, 3)
    ''' The method returns the max. number of customers that could not be forwarded by Agent based on the Skill & Language based on the condition that they could not be forwarded less than 3 times.
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(Agent, ConversationType, Skill, 3)
    ''' The method returns the max. number of customers that could not be forwarded by Agent based on the ConversationType & Skill based on the condition that they could not be forwarded less than 3 times.
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(Agent, ConversationType, Language, 3)
    ''' The method returns the max. number of customers that could not be forwarded by Agent based on the ConversationType & Language based on the condition that they could not be forwarded less than 3 times.
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(Agent, ConversationType, Skill, Language, 3)
    ''' The method returns the max. number of customers that could not be forwarded by Agent based on the ConversationType & Skill & Language based on the condition that they could not be forwarded less than 3 times.
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(ConversationType, Skill, 3)
    ''' The method returns the max. number of customers that could not be forwarded based on the ConversationType & Skill based on the condition that they could not be forwarded less than 3 times.
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(ConversationType, Language, 3)
    ''' The method returns the max. number of customers that could not be forwarded based on the ConversationType & Language based on the condition that they could not be forwarded less than 3 times.
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(conversationType As ConversationType, language As Struct_Language, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(ConversationType, Skill, Language, 3)
    ''' The method returns the max. number of customers that could not be forwarded based on the ConversationType & Skill & Language based on the condition that they could not be forwarded less than 3 times.
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(Skill, Language, 3)
    ''' The method returns the max. number of customers that could not be forwarded based on the Skill & Language based on the condition that they could not be forwarded less than 3 times.
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function


    ''' <summary>
    ''' Unlike the MinTransferred overloads, no MaxTransferred overload supplies a default upper
    ''' bound, so every caller must state one.
    ''' </summary>
    Public Function MaxTransferred(agent As Struct_Agent, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only an argument typed as ConversationType selects this overload. A plain Int32 first
    ''' argument is read as a lower bound instead.
    ''' </summary>
    Public Function MaxTransferred(conversationType As ConversationType, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxTransferred(skill As Struct_Skill, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxTransferred(language As Struct_Language, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With two Int32 arguments, this overload binds them as the lower and upper bound and leaves
    ''' every filter at Nothing or Undefined. An integer first argument lands here rather than on
    ''' MaxTransferred(conversationType, upper), so pass a ConversationType value when filtering by
    ''' type.
    ''' </summary>
    Public Function MaxTransferred(lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function


    ''' <summary>
    ''' From here on the overloads take both bounds and pass them through unchanged. Only the
    ''' omitted filters get defaults.
    ''' </summary>
    Public Function MaxTransferred(timeStamp As TimeStamp, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(timeStamp As TimeStamp, agent As Struct_Agent, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(timeStamp As TimeStamp, skill As Struct_Skill, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(timeStamp As TimeStamp, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    Public Function MaxTransferred(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxTransferred(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxTransferred(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function


    Public Function MaxTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxTransferred(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxTransferred(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function


    ''' <summary>
    ''' This group passes Nothing for the time stamp but keeps the caller's bounds.
    ''' MaxTransferred(agent, conversationType, 0, upper) therefore builds the same key as
    ''' MaxTransferred(agent, conversationType, upper).
    ''' </summary>
    Public Function MaxTransferred(agent As Struct_Agent, conversationType As ConversationType, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(agent As Struct_Agent, skill As Struct_Skill, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(agent As Struct_Agent, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxTransferred(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxTransferred(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxTransferred(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function


    Public Function MaxTransferred(conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxTransferred(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxTransferred(skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function


    Public Function MaxTransferred(agent As Struct_Agent, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(conversationType As ConversationType, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(skill As Struct_Skill, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxTransferred(language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return MaxTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Maximum value of ... with the specified parameters.
    ''' Example: MaxTransferred(Nothing, Skill, Nothing, 1, 3)
    ''' The method returns the max. number of customers that could not be forwarded based on the Skill based on the condition that they could not be forwarded between 1 and 3 times.
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="ConversationType"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    Public Function MaxTransferred(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Int32

        ' The key carries all seven arguments, including lower and upper. It is both the cache key
        ' and the only filter handed to getConversationResultData. So MaxTransferred(agent, 0, 3)
        ' and MaxTransferred(agent, 1, 3) are computed and cached as two separate entries.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim maxTransfered As Int32

        ' A cache hit returns the stored value without reading the data again, so this method
        ' keeps serving the first result for as long as the entry stays in MaxTransferredResults.
        ' Every argument, the bounds included, is part of the key, so a call that differs in any
        ' one of them misses the cache.
        If Not Me.MaxTransferredResults.TryGetValue(key, maxTransfered) Then

            ' Which entries come back for a given key is decided by getConversationResultData
            ' alone. This method only reads the histogram of whatever it returns.
            Dim data As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = Me.getConversationResultData(key)

            ' The empty case is handled separately because Enumerable.Max on an empty sequence of
            ' Int32 throws InvalidOperationException. Count on an IEnumerable may walk the
            ' sequence, and Max then walks it again.
            If data.Count > 0 Then

                ' The maximum is taken over each entry's largest transferred count. For
                ' matching entries with counts 1, 4 and 2, the result is 4.
                maxTransfered = data.Max(Function(x) x.Value.ConversationHistogram.MaxTotalTransferred(lower, upper))

            Else
                ' Zero is returned and cached both when nothing matches and when the highest
                ' matching transfer count is itself zero. Callers cannot tell these two cases
                ' apart from the result.
                maxTransfered = 0
            End If

            ' AddOrUpdate stores this call's result even if another thread filled the same key
            ' after the TryGetValue miss. The update delegate ignores the stored value, so the
            ' last writer wins. Two threads that miss at the same moment both query the data and
            ' both write, so the work can run twice, but each still returns the value it computed
            ' itself.
            Me.MaxTransferredResults.AddOrUpdate(key, maxTransfered, Function(realtimeAgentConversationStatisticsKey, statisticValue)
                                                                         Return maxTransfered
                                                                     End Function)

        End If

        ' The value returned is the one read or computed in this call. A concurrent writer may
        ' leave a different value in the cache afterwards.
        Return maxTransfered

    End Function

    ''' <summary>
    ''' MinTransferred overloads that take no bound pass the range 0 to Int32.MaxValue, the widest
    ''' range an Int32 upper bound allows from zero. Callers wanting a narrower range must use the
    ''' seven-argument form or MinTransferred(upper).
    ''' </summary>
    Public Function MinTransferred() As Int32
        Return MinTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp is passed through as given. The agent, skill and language stay Nothing, and
    ''' the conversation type stays Undefined.
    ''' </summary>
    Public Function MinTransferred(timeStamp As TimeStamp) As Int32
        Return MinTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, agent As Struct_Agent) As Int32
        Return MinTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, conversationType As ConversationType) As Int32
        Return MinTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, skill As Struct_Skill) As Int32
        Return MinTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, language As Struct_Language) As Int32
        Return MinTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Int32
        Return MinTransferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Int32
        Return MinTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Int32
        Return MinTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Int32
        Return MinTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Int32
        Return MinTransferred(timeStamp, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Int32
        Return MinTransferred(timeStamp, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Int32
        Return MinTransferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Int32
        Return MinTransferred(timeStamp, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Int32
        Return MinTransferred(timeStamp, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Int32
        Return MinTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function


    ''' <summary>
    ''' The time stamp is passed as Nothing in this group, so these keys differ from the
    ''' time-stamped overloads above even when the other filters match.
    ''' </summary>
    Public Function MinTransferred(agent As Struct_Agent, conversationType As ConversationType) As Int32
        Return MinTransferred(Nothing, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(agent As Struct_Agent, skill As Struct_Skill) As Int32
        Return MinTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(agent As Struct_Agent, language As Struct_Language) As Int32
        Return MinTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Int32
        Return MinTransferred(Nothing, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Int32
        Return MinTransferred(Nothing, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Int32
        Return MinTransferred(Nothing, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Int32
        Return MinTransferred(Nothing, agent, conversationType, skill, language, 0, Int32.MaxValue)
    End Function


    Public Function MinTransferred(conversationType As ConversationType, skill As Struct_Skill) As Int32
        Return MinTransferred(Nothing, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(conversationType As ConversationType, language As Struct_Language) As Int32
        Return MinTransferred(Nothing, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Int32
        Return MinTransferred(Nothing, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(skill As Struct_Skill, language As Struct_Language) As Int32
        Return MinTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A lone agent argument binds here. The bound stays at 0 to Int32.MaxValue, so this is not the
    ''' same query as MinTransferred(upper).
    ''' </summary>
    Public Function MinTransferred(agent As Struct_Agent) As Int32
        Return MinTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(conversationType As ConversationType) As Int32
        Return MinTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(skill As Struct_Skill) As Int32
        Return MinTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinTransferred(language As Struct_Language) As Int32
        Return MinTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' This is the only short MinTransferred overload that takes a bound. The single Int32 is the
    ''' upper bound, the lower bound stays 0, and every filter is left at Nothing or Undefined. An
    ''' integer argument binds here rather than to MinTransferred(conversationType), so pass a
    ''' ConversationType value to filter by type.
    ''' </summary>
    Public Function MinTransferred(upper As Int32) As Int32
        Return MinTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function


End Class
