' Answers realtime agent statistics queries for average on-hold duration and for quick-pick
' counts. Each query can be filtered by any mix of time stamp, agent, conversation type, skill and
' language, plus a lower/upper bound pair. Every overload here fills the filters it does not take
' with Nothing, ConversationType.Undefined, or the range 0 to Integer.MaxValue, then forwards to
' one seven-argument method for its statistic. The AverageOnHoldDuration core builds a
' RealtimeAgentConversationStatisticsKey from all seven arguments. On a cache hit in
' AverageOnHoldDurationResults it returns the stored TimeSpan; otherwise it averages
' per-conversation histogram values from getConversationResultData and stores the result under
' that key.
Imports System.Collections.Concurrent
Imports System.Linq
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region "Duration results"

#Region "AverageOnHoldDuration"

    ''' <summary>
    ''' The overloads from here to the core method differ only in which filters they accept. Each
    ''' passes Nothing for an omitted time stamp, agent, skill or language, and
    ''' ConversationType.Undefined for an omitted conversation type. Lower and upper are passed
    ''' through unchanged in every one of them. How those defaults narrow the data is decided by
    ''' RealtimeAgentConversationStatisticsKey and getConversationResultData, not here.
    ''' </summary>
    Public Function AverageOnHoldDuration(timeStamp As TimeStamp,
                                  agent As GeneralDefinitions.Struct_Agent,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        ' The arguments keep the core signature's order, with only the conversation type
        ' defaulted.
        Return AverageOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and conversation type are both defaulted here. The overloads are told apart by the
    ''' distinct Struct_Agent, Struct_Skill and Struct_Language parameter types, so passing a
    ''' different struct type at the same position selects a different filter.
    ''' </summary>
    Public Function AverageOnHoldDuration(timeStamp As TimeStamp,
                                  agent As GeneralDefinitions.Struct_Agent,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' This overload and the next share a shape and differ only in whether the fourth parameter is
    ''' a skill or a language; the core receives Nothing in the other slot.
    ''' </summary>
    Public Function AverageOnHoldDuration(timeStamp As TimeStamp,
                                  agent As GeneralDefinitions.Struct_Agent,
                                  conversationType As ConversationType,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageOnHoldDuration(timeStamp As TimeStamp,
                                  agent As GeneralDefinitions.Struct_Agent,
                                  conversationType As ConversationType,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The agent-less time stamp forms start here; each passes Nothing as the agent.
    ''' </summary>
    Public Function AverageOnHoldDuration(timeStamp As TimeStamp,
                                  conversationType As ConversationType,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageOnHoldDuration(timeStamp As TimeStamp,
                                  conversationType As ConversationType,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function AverageOnHoldDuration(timeStamp As TimeStamp,
                                  conversationType As ConversationType,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language are fixed, while agent and conversation type are left at
    ''' their defaults.
    ''' </summary>
    Public Function AverageOnHoldDuration(timeStamp As TimeStamp,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' This starts the overloads without a time stamp, which run to the core method; each passes
    ''' Nothing as the core's first argument.
    ''' </summary>
    Public Function AverageOnHoldDuration(agent As GeneralDefinitions.Struct_Agent,
                                  conversationType As ConversationType,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageOnHoldDuration(agent As GeneralDefinitions.Struct_Agent,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageOnHoldDuration(agent As GeneralDefinitions.Struct_Agent,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function AverageOnHoldDuration(agent As GeneralDefinitions.Struct_Agent,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and skill are filtered, with language defaulted to Nothing.
    ''' </summary>
    Public Function AverageOnHoldDuration(agent As GeneralDefinitions.Struct_Agent,
                                  conversationType As ConversationType,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageOnHoldDuration(agent As GeneralDefinitions.Struct_Agent,
                                  conversationType As ConversationType,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' All four content filters are given and only the time stamp is defaulted.
    ''' </summary>
    Public Function AverageOnHoldDuration(agent As GeneralDefinitions.Struct_Agent,
                                  conversationType As ConversationType,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The agent-less forms without a time stamp start here; both time stamp and agent are Nothing.
    ''' </summary>
    Public Function AverageOnHoldDuration(conversationType As ConversationType,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageOnHoldDuration(conversationType As ConversationType,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AverageOnHoldDuration(conversationType As ConversationType,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language are filtered, with the conversation type left at Undefined.
    ''' </summary>
    Public Function AverageOnHoldDuration(skill As GeneralDefinitions.Struct_Skill,
                                  language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The single-filter forms start here: one of agent, conversation type, skill or language plus
    ''' the bounds, with every other filter defaulted.
    ''' </summary>
    Public Function AverageOnHoldDuration(agent As GeneralDefinitions.Struct_Agent,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageOnHoldDuration(conversationType As ConversationType,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageOnHoldDuration(skill As GeneralDefinitions.Struct_Skill,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageOnHoldDuration(language As GeneralDefinitions.Struct_Language,
                                  lower As Integer,
                                  upper As Integer) As System.TimeSpan
        Return AverageOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Computes the mean of each matching conversation's histogram average on-hold duration between
    ''' lower and upper, or fetches it from AverageOnHoldDurationResults. Each conversation
    ''' contributes exactly one value to the mean, whatever its histogram contains. All other
    ''' AverageOnHoldDuration overloads end up here.
    ''' </summary>
    Public Function AverageOnHoldDuration(timeStamp As TimeStamp,
                                 agent As GeneralDefinitions.Struct_Agent,
                                 conversationType As ConversationType,
                                 skill As GeneralDefinitions.Struct_Skill,
                                 language As GeneralDefinitions.Struct_Language,
                                 lower As Integer,
                                 upper As Integer) As System.TimeSpan
        ' The key is both the cache key and the selector handed to getConversationResultData.
        ' Because of this, a cached value and the data it came from are tied to the same filter
        ' arguments.
        Dim Key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, conversationType, skill, language, lower,
                                                              upper)
        ' On a cache hit, TryGetValue fills this; on a miss, it is assigned below before being
        ' cached and returned.
        Dim AverageOnHoldDurationResult As System.TimeSpan
        ' The cache is checked first. A hit returns the stored value without reading any
        ' conversation data, so within this file a result stays as first computed for as long as
        ' its entry remains.
        If Not AverageOnHoldDurationResults.TryGetValue(Key, AverageOnHoldDurationResult) Then
            ' Each element exposes Value.ConversationHistogram, so the collection holds key/value
            ' pairs whose values carry the histogram used below.
            Dim Conversations = getConversationResultData(Key)
            ' Enumerable.Average throws on an empty sequence, so the empty case must be handled
            ' separately before averaging.
            If Conversations.Count > 0 Then
                ' The average is taken in ticks as a Double, and CLng rounds it to the nearest
                ' tick, with halves going to even. Example: conversations averaging 30 s and 45 s
                ' give 300,000,000 and 450,000,000 ticks. Their mean is 375,000,000 ticks, which
                ' is a TimeSpan of 37.5 s. The same lower and upper are applied to every
                ' histogram.
                AverageOnHoldDurationResult = New System.TimeSpan(CLng(Conversations.Average(Function(x) x.Value.ConversationHistogram.AverageOnHoldDuration(lower, upper).Ticks)))
            Else
                ' No matching conversations yields zero instead of an error. This zero is cached
                ' like any other result, so a caller cannot tell an empty selection from a real
                ' zero average.
                AverageOnHoldDurationResult = System.TimeSpan.Zero
            End If
            ' If another thread stored a value for the same key between the lookup and this call,
            ' the update delegate replaces it with this thread's result, so the last writer's
            ' value is the one kept.
            AverageOnHoldDurationResults.AddOrUpdate(Key, AverageOnHoldDurationResult, Function(_key, _result) AverageOnHoldDurationResult)
        End If
        Return AverageOnHoldDurationResult
    End Function

#End Region

#Region "QuickPicks"

#Region "Count"

    ''' <summary>
    ''' This is the unfiltered count: every filter defaulted and the full range from 0 to
    ''' Integer.MaxValue. Every QuickPicked overload passes 0 as the lower bound; those without an
    ''' upper parameter also pass Integer.MaxValue as the upper.
    ''' </summary>
    Public Function QuickPicked() As Integer
        Return QuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
#Region "timestamp"
    ''' <summary>
    ''' The time stamp forms start here. The time stamp stays first and each omitted filter is
    ''' defaulted as in the parameterless form.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp) As Integer
        Return QuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

#Region "1 Key"
#Region "Agent"
    ''' <summary>
    ''' Only the agent is filtered, within the given time stamp.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent) As Integer
        Return QuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
#End Region
#Region "ConversationType"
    ''' <summary>
    ''' A plain Integer as the second argument binds to the (timeStamp, upper) overload instead, so
    ''' a conversation type must be passed as a ConversationType value.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                conversationType As ConversationType) As Integer
        Return QuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
#End Region
#Region "skill"
    ''' <summary>
    ''' Only the skill is filtered within the time stamp; the conversation type stays Undefined.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                skill As GeneralDefinitions.Struct_Skill) As Integer
        Return QuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
#End Region
#Region "language"
    ''' <summary>
    ''' Only the language is filtered within the time stamp.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                 language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
#End Region
#End Region
#Region "2 Key"
#Region "Agent"
    ''' <summary>
    ''' The two-filter time stamp forms start here, grouped by their first filter.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                                conversationType As ConversationType) As Integer
        Return QuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent and skill are filtered, with conversation type and language defaulted.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                                skill As GeneralDefinitions.Struct_Skill) As Integer
        Return QuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Although it sits among the two-filter forms, this overload takes three filters: agent, skill
    ''' and language.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                                skill As GeneralDefinitions.Struct_Skill,
                                language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent and language are filtered, with skill passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                                 language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
#End Region
#Region "ConversationType"
    ''' <summary>
    ''' Conversation type and skill are filtered, with agent and language passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                conversationType As ConversationType,
                                skill As GeneralDefinitions.Struct_Skill) As Integer
        Return QuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Here three filters are given: conversation type, skill and language.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                conversationType As ConversationType,
                                skill As GeneralDefinitions.Struct_Skill,
                                language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Conversation type and language are filtered, with skill passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                conversationType As ConversationType,
                                language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
#End Region
#Region "skill"
    ''' <summary>
    ''' Skill and language are filtered, with the conversation type left at Undefined.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                 skill As GeneralDefinitions.Struct_Skill,
                                 language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
#End Region
#End Region
#Region "3 Key"
#Region "agent"
    ''' <summary>
    ''' Agent, conversation type and skill are filtered, with language defaulted.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                                conversationType As ConversationType,
                                skill As GeneralDefinitions.Struct_Skill) As Integer
        Return QuickPicked(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, conversation type and language are filtered, with skill defaulted.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                                conversationType As ConversationType,
                                language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
#End Region
#End Region
#End Region
#Region "No time stamp"
#Region "1 Key"
    ''' <summary>
    ''' The forms without a time stamp start here; each passes Nothing as the core's first argument.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent) As Integer
        Return QuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' QuickPicked(upper As Integer) is a separate overload. Passing an Integer selects that one,
    ''' so the conversation type must be given as a ConversationType value to reach this form.
    ''' </summary>
    Public Function QuickPicked(conversationType As ConversationType) As Integer
        Return QuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the skill is filtered, across all time stamps.
    ''' </summary>
    Public Function QuickPicked(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return QuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
     ''' <summary>
     ''' Only the language is filtered, across all time stamps.
     ''' </summary>
     Public Function QuickPicked(language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
#End Region
#Region "2 Key"
    ''' <summary>
    ''' Agent and conversation type are filtered, across all time stamps.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                conversationType As ConversationType) As Integer
        Return QuickPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent and skill are filtered, with the conversation type left at Undefined.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                skill As GeneralDefinitions.Struct_Skill) As Integer
        Return QuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and language are filtered, with skill passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                 language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
#End Region
#Region "3 Key"
    ''' <summary>
    ''' This region also holds two-filter forms built on conversation type, skill and language, not
    ''' only three-filter ones.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                skill As GeneralDefinitions.Struct_Skill,
                                language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, conversation type and skill are filtered, with language defaulted.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                conversationType As ConversationType,
                                skill As GeneralDefinitions.Struct_Skill) As Integer
        Return QuickPicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, conversation type and language are filtered, with skill defaulted.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                 conversationType As ConversationType,
                                 language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' All four content filters are given and only the time stamp is defaulted.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                conversationType As ConversationType,
                                skill As GeneralDefinitions.Struct_Skill,
                                language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Conversation type and skill are filtered, with agent and language passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(conversationType As ConversationType,
                                skill As GeneralDefinitions.Struct_Skill) As Integer
        Return QuickPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Conversation type and language are filtered, with agent and skill passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(conversationType As ConversationType,
                                language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Conversation type, skill and language are filtered, with agent passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(conversationType As ConversationType,
                                skill As GeneralDefinitions.Struct_Skill,
                                language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language are filtered, with agent and conversation type defaulted.
    ''' </summary>
    Public Function QuickPicked(skill As GeneralDefinitions.Struct_Skill,
                                language As GeneralDefinitions.Struct_Language) As Integer
        Return QuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
#End Region
#End Region
#End Region
#Region "Upper bound"
#Region "One key"
    ''' <summary>
    ''' The upper-bound forms start here. Lower stays 0 and only upper is chosen by the caller, and
    ''' no check on upper is made here, so a negative value or one below lower is passed on as
    ''' given.
    ''' </summary>
    Public Function QuickPicked(upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' A (timeStamp, Integer) call binds here; the (timeStamp, conversationType) form needs a
    ''' ConversationType value.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent with an upper bound, within the time stamp.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                                upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Conversation type with an upper bound, within the time stamp.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                conversationType As ConversationType,
                                upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill with an upper bound, within the time stamp.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                 skill As GeneralDefinitions.Struct_Skill,
                                 upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language with an upper bound, within the time stamp.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                             language As GeneralDefinitions.Struct_Language,
                             upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
#End Region
#Region "Two Keys"
    ''' <summary>
    ''' The multi-filter upper-bound forms start here. Despite the region name, some of them take
    ''' three filters.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                        agent As GeneralDefinitions.Struct_Agent,
                        conversationType As ConversationType,
                        upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent and skill with an upper bound; conversation type and language are defaulted.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                                 skill As GeneralDefinitions.Struct_Skill,
                                 upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language with an upper bound; the conversation type is defaulted.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                                 skill As GeneralDefinitions.Struct_Skill,
                                 language As GeneralDefinitions.Struct_Language,
                                 upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent and language with an upper bound; skill is passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                              language As GeneralDefinitions.Struct_Language,
                              upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill with an upper bound; language is passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                                conversationType As ConversationType,
                                skill As GeneralDefinitions.Struct_Skill,
                                upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and language with an upper bound; skill is passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                                conversationType As ConversationType,
                                language As GeneralDefinitions.Struct_Language,
                                upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Conversation type and skill with an upper bound; agent and language are passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                conversationType As ConversationType,
                                skill As GeneralDefinitions.Struct_Skill,
                                upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Conversation type, skill and language with an upper bound; agent is passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                conversationType As ConversationType,
                                skill As GeneralDefinitions.Struct_Skill,
                                 language As GeneralDefinitions.Struct_Language,
                                 upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type and language with an upper bound; agent and skill are passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                conversationType As ConversationType,
                                language As GeneralDefinitions.Struct_Language,
                                upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function


    ''' <summary>
    ''' Skill and language with an upper bound; the conversation type stays Undefined.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                 skill As GeneralDefinitions.Struct_Skill,
                                 language As GeneralDefinitions.Struct_Language,
                                 upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function


    ''' <summary>
    ''' The upper-bound forms without a time stamp start here; each passes Nothing as the core's
    ''' first argument.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                  conversationType As ConversationType,
                                  upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent and skill with an upper bound; the conversation type stays Undefined.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent and language with an upper bound; skill is passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                 language As GeneralDefinitions.Struct_Language,
                                 upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with an upper bound; the conversation type stays Undefined.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                  skill As GeneralDefinitions.Struct_Skill,
                                  language As GeneralDefinitions.Struct_Language,
                                  upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill with an upper bound; language is passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                conversationType As ConversationType,
                                skill As GeneralDefinitions.Struct_Skill,
                                upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and language with an upper bound; skill is passed as Nothing.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent,
                                conversationType As ConversationType,
                                language As GeneralDefinitions.Struct_Language,
                                upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
#End Region
#End Region

#End Region

#End Region


End Class
