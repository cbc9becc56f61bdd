' Computes an average "transferred" figure over realtime conversation statistics, narrowed by any
' mix of time stamp, agent, conversation type, skill, language and an integer lower/upper range,
' and remembers each answer per filter combination. Every AverageTransferred overload forwards to
' the seven-parameter version, putting Nothing in place of a missing time stamp, agent, skill or
' language, ConversationType.Undefined in place of a missing conversation type, 0 for a missing
' lower bound and Integer.MaxValue for a missing upper bound. That version builds a
' RealtimeAgentConversationStatisticsKey and returns the value already held for it in
' AverageTransferredResults. On a miss, it averages the entries that getConversationResultData
' returns for that key and stores the result. The TransferredDuration overloads fill in their
' defaults the same way before calling their own seven-parameter form.
Imports System.Collections.Concurrent
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' This overload and the others down to the language-only one take no bounds, so each one asks
    ''' for the full range 0 through Integer.MaxValue. Here the time stamp, conversation type and
    ''' skill are left unset.
    ''' </summary>
    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Arguments are passed in the core method's fixed order (timeStamp, agent, conversationType,
    ''' skill, language, lower, upper). When adding an overload, keep that order, because skill and
    ''' language are different types but sit next to each other.
    ''' </summary>
    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageTransferred(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The unset language goes to the core method as Nothing. What an unset filter matches is
    ''' decided by getConversationResultData, not by these overloads.
    ''' </summary>
    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageTransferred(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageTransferred(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the most specific form without a time stamp or bounds: only the time stamp is
    ''' Nothing and the range is the full 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageTransferred(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No agent is given, so both the time stamp and the agent reach the key as Nothing.
    ''' </summary>
    Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageTransferred(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageTransferred(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageTransferred(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no conversation type given, ConversationType.Undefined is passed rather than Nothing,
    ''' so every overload supplies the same explicit value for that slot.
    ''' </summary>
    Public Function AverageTransferred(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' AverageTransferred(agent) and AverageTransferred(agent, 0, Integer.MaxValue) pass identical
    ''' arguments to the core method. They therefore build keys from the same seven values.
    ''' </summary>
    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent) As Double
        Return AverageTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferred(ByVal conversationType As ConversationType) As Double
        Return AverageTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferred(ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferred(ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here the overloads take an upper bound but no lower bound, so lower is always 0. For
    ''' example, AverageTransferred(10) asks for the range 0 to 10 with every other filter unset.
    ''' </summary>
    Public Function AverageTransferred(ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The time stamp is forwarded unchanged as the first key component. Every overload without a
    ''' timeStamp parameter passes Nothing in that place.
    ''' </summary>
    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language are not given here, so both go to the core method as Nothing while the
    ''' lower bound stays 0.
    ''' </summary>
    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only the language is left unset. The caller's upper bound is paired with a lower bound of 0.
    ''' </summary>
    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This overload and the ones after it, down to the language/upper form, have no time stamp.
    ''' They combine the given filters with lower 0 and the caller's upper bound.
    ''' </summary>
    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' An upper bound of 0 still forms a valid call here: it forwards the range 0 to 0 and gets a
    ''' separate cache key from any other upper bound.
    ''' </summary>
    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferred(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here the overloads take both bounds and pass them unchanged. Each distinct lower/upper
    ''' pair builds a distinct key, so AverageTransferred(0, 10) and AverageTransferred(1, 10) are
    ''' computed and cached separately.
    ''' </summary>
    Public Function AverageTransferred(ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the time stamp and the range are given; agent, skill and language go as Nothing and the
    ''' conversation type as Undefined.
    ''' </summary>
    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This is the fullest form that leaves out only the conversation type, which is forwarded as
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads from here to the end of the group drop the time stamp, which is sent as
    ''' Nothing, and forward the remaining filters together with both bounds.
    ''' </summary>
    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Apart from passing Nothing for the time stamp, this forwards every argument unchanged to the
    ''' core method.
    ''' </summary>
    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The bounds pass through untouched. A call such as AverageTransferred(agent, 5, 20) forwards
    ''' the range 5 to 20 for that agent with all other filters unset.
    ''' </summary>
    Public Function AverageTransferred(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferred(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This is the last forwarding AverageTransferred overload. Any new combination should likewise
    ''' call the seven-parameter method rather than repeat its caching logic.
    ''' </summary>
    Public Function AverageTransferred(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the single place the value is computed. Inside it, the parameter named
    ''' ConversationType holds the caller's conversation type. Because the cache is checked first, a
    ''' repeated call with equal arguments returns the stored Double without calling
    ''' getConversationResultData again.
    ''' </summary>
    Public Function AverageTransferred(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' res starts at 0.0 and is filled by TryGetValue on a cache hit. On a miss it is assigned
        ' on exactly one of the two branches below before being stored.
        Dim res As Double

        ' All seven arguments go into the key, including lower and upper. Results for different
        ' ranges, or for different filters, are therefore kept apart in the cache.
        Dim Key As RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' A hit returns the stored value as is. A stored 0.0 counts as a hit too, so a result
        ' recorded while no data matched is returned again rather than recomputed.
        If Not AverageTransferredResults.TryGetValue(Key, res) Then
            ' The whole key, not the separate arguments, is what selects the entries. Each
            ' returned pair carries a RealtimeAgentConversationStatisticsEntry whose histogram
            ' supplies the per-entry figure.
            Dim value As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(Key)

            ' This guard is needed because Enumerable.Average with a Double selector throws
            ' InvalidOperationException on an empty sequence. Count is LINQ's Count, which walks
            ' the sequence before Average walks it again.
            If value.Count > 0 Then
                ' This is an unweighted mean of the per-entry values: two entries giving 2.0 and
                ' 4.0 yield 3.0, however much data each entry holds. The same lower and upper are
                ' passed to each histogram, so the range both narrows the key and bounds each
                ' entry's average.
                res = value.Average(Function(item) item.Value.ConversationHistogram.AverageTotalTransferred(lower, upper))
            Else
                ' When no entries match, the result is 0.0 rather than an exception. A maintainer
                ' cannot tell an empty match from a true zero average by the return value alone.
                res = 0.0R
            End If

            ' The update function ignores the existing value and returns res. If two calls miss
            ' for the same key at once, both compute, and the one that writes last leaves its
            ' value in the cache.
            AverageTransferredResults.AddOrUpdate(Key, res, Function(item, existing) res)
        End If

        ' On both paths the caller gets the same value that is now held under the key.
        Return res
    End Function

    ''' <summary>
    ''' With no arguments, the range is 0 through Integer.MaxValue and every filter is unset,
    ''' matching the defaults the AverageTransferred overloads use.
    ''' </summary>
    Public Function TransferredDuration() As TimeSpan
        Return TransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp is supplied; agent, skill and language are Nothing and the conversation
    ''' type is Undefined.
    ''' </summary>
    Public Function TransferredDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        Return TransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This adds the agent filter to the time stamp and keeps the full range 0 to Integer.MaxValue,
    ''' forwarding in the same argument order as the AverageTransferred overloads.
    ''' </summary>
    Public Function TransferredDuration(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return TransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

End Class
