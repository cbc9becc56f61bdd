Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

#Region "UniqueIgnored"

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        ' The overloads that take only upper fix the lower boundary at 0. This one passes the same
        ' arguments as the agent, conversation type, lower and upper overload does when called
        ' with lower 0. The time stamp, skill and language are passed as Nothing.
        Return UniqueIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the skill and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        ' Overloads that take no conversation type pass ConversationType.Undefined in its place.
        ' Only the overloads with a conversationType parameter forward a caller's value.
        Return UniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the skill, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the conversationtype, the skill and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the conversationtype, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the conversationtype, the skill, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the conversationtype, the skill and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        ' Overloads without an agent pass Nothing for both the time stamp and the agent. The skill
        ' given here and the caller's upper bound are the remaining inputs, with lower fixed at 0.
        Return UniqueIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the conversationtype, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the conversationtype, the skill, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the skill, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the  Undefined conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(conversationType As ConversationType, upper As Integer) As Integer
        ' The conversation type is the only filter forwarded here. The agent, skill, language and
        ' time stamp are all Nothing, and lower is 0.
        Return UniqueIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the skill, the  Undefined conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the language, the  Undefined conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the  Undefined conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(lower As Integer, upper As Integer) As Integer
        ' Both bounds come from the caller, and every filter is left at Nothing or
        ' ConversationType.Undefined. A call with two Integer arguments resolves to this overload
        ' rather than the conversation type and upper one, because Integer matches both parameters
        ' exactly.
        Return UniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timeStamp, the  Undefined conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        ' Overloads that take a time stamp always take both bounds, and none of them fixes lower
        ' at 0. The conversation type stays Undefined unless a conversationType parameter is
        ' present.
        Return UniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timeStamp, the  Undefined conversationtype, the agent and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timeStamp, conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        ' The caller's conversation type replaces Undefined here. The agent, skill and language
        ' are Nothing.
        Return UniqueIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timestamp, the skill,  the  Undefined conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timestamp, the language, the  Undefined conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timestamp, the agent, the conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        ' The time stamp, agent and conversation type are forwarded, with Nothing for the skill
        ' and language.
        Return UniqueIgnored(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timestamp, the agent, the skill and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timestamp, the agent, the skill, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        ' The time stamp, agent, skill and language are all forwarded. The conversation type is
        ' Undefined because this overload takes none.
        Return UniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timestamp, the agent, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timestamp, the agent, the conversationtype, the skill and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timeStamp, the agent, the conversationtype, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timestamp, the conversationtype, the skill and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timestamp, the conversationtype, the skill, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timeStamp, the conversationtype, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the timestamp, the skill, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        ' From here on, the agent, type, skill and language overloads repeat the upper-only group
        ' above with an explicit lower bound. With lower 0 they pass exactly the same arguments as
        ' their upper-only counterparts. The time stamp is Nothing throughout this group.
        Return UniqueIgnored(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the skill and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the skill, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the conversationtype, the skill and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the conversationtype, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent, the conversationtype, the skill, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the conversationtype, the skill and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the conversationtype, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the conversationtype, the skill, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the skill, the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the agent and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        ' The agent is the only filter forwarded, with the caller's range. Everything else is
        ' Nothing or Undefined.
        Return UniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the conversationtype and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the skill and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored for the language and between the lower and upper time boundary</para>
    '''</summary>
    Public Function UniqueIgnored(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    '''<summary>             
    '''<para>Returns the amount of unique ignored</para>
    '''</summary>
    Public Function UniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        ' The key holds all seven arguments, including both bounds. Calls for the same agent with
        ' a different lower or upper value build a different key and get their own cache entry.
        ' ConversationType here is the parameter, which has the same name as the enum type it is
        ' declared as.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' TryGetValue fills this on a hit. On a miss it is set below before being stored and
        ' returned.
        Dim results As Integer

        ' While an entry exists for the key, the stored count is returned as is, and
        ' getConversationResultData is not called again for that filter. Two threads that miss at
        ' the same moment both compute the count before either stores it.
        If Not UniqueIgnoredResults.TryGetValue(key, results) Then

            ' The data is fetched with the same key the result is stored under, so a cached count
            ' always belongs to the filter combination it was computed for.
            Dim data As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)

            If data.Count > 0 Then
                ' element.Value.ConversationHistogram.UniqueIgnored is the histogram's count, not this method. Each
                ' matching entry adds its count, so entries holding 2, 0 and 5 give 7.
                ' Enumerable.Sum over Integer values is checked: a total above Integer.MaxValue
                ' throws OverflowException, the exception leaves this method, and nothing is
                ' stored for the key.
                results = (From element In data Select ignored = element.Value.ConversationHistogram.UniqueIgnored(lower, upper)).Sum()
            Else
                ' An empty result is stored as 0 like any other count, so a filter with no data is
                ' not looked up again on the next call. Sum over an empty sequence would also give
                ' 0, so this branch only makes the empty case explicit.
                results = 0
            End If

            ' Between the failed lookup above and this call, another thread may have missed the
            ' cache for the same key and stored its own count. The update delegate then overwrites
            ' that entry with this thread's count, so the last writer's value is kept. Either way,
            ' this call returns the count it computed itself.
            UniqueIgnoredResults.AddOrUpdate(key, results, Function(keyp, value) results)
        End If

        Return results
    End Function


    Public Function MaxUniqueIgnored() As Integer
        ' None of the Max overloads takes a bound. Each one passes lower 0 and upper
        ' Integer.MaxValue, the widest range an Integer allows. This form also passes no filter at
        ' all: Nothing for the time stamp, agent, skill and language, and Undefined for the type.
        Return MaxUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp) As Integer
        ' The time stamp is the only filter forwarded, and the conversation type is Undefined.
        Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MaxUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        ' Max overloads that take a conversation type forward it instead of Undefined. All others
        ' pass ConversationType.Undefined.
        Return MaxUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        Return MaxUniqueIgnored(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueIgnored(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        ' Agent-based Max overloads that take no time stamp pass Nothing for it, with the same
        ' fixed range of 0 to Integer.MaxValue.
        Return MaxUniqueIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueIgnored(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        ' Without an agent or a time stamp, both are passed as Nothing. The conversation type and
        ' skill are the only filters forwarded.
        Return MaxUniqueIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent) As Integer
        ' The single-filter Max forms keep the same fixed range as the rest. Only the agent is
        ' forwarded.
        Return MaxUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(conversationType As ConversationType) As Integer
        Return MaxUniqueIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniqueIgnored(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

#End Region

End Class
