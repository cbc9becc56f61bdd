' Finds the smallest quick-picked duration among conversation statistics that match an optional
' mix of time stamp, agent, conversation type, skill, language and an Integer lower/upper range,
' and caches each answer. Every other MinQuickPickedDuration overload fills the filters it omits
' with Nothing or ConversationType.Undefined and forwards to the seven-parameter version. That
' version builds a RealtimeAgentConversationStatisticsKey and looks it up in
' MinQuickPickedDurationResults. On a miss it collects matching entries with
' getConversationResultData, asks each entry's ConversationHistogram for its minimum over the same
' range, and stores the smallest. The cache is the state that links calls: once a key is stored,
' later calls with an equal key return the stored value without reading data again.
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

#Region "QuickPickedDuration"

    ''' <summary>
    ''' Overloads without range arguments pass lower 0 and upper Integer.MaxValue, so each histogram
    ''' is asked for its minimum over the widest Integer range. An omitted agent, time stamp, skill
    ''' or language becomes Nothing, which is the default value of its type. An omitted conversation
    ''' type becomes ConversationType.Undefined. All of these values go into the cache key, so a
    ''' short call and the seven-argument call with the same defaults reach the same cache entry
    ''' whenever the key compares them as equal.
    ''' </summary>
    Public Function MinQuickPickedDuration(ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType, Skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Filters by conversation type and language only. Skill is left at its default, so combining
    ''' skill and language needs the three-argument form that follows.
    ''' </summary>
    Public Function MinQuickPickedDuration(ConversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinQuickPickedDuration(ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType, Skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Uses ConversationType.Undefined in the key when no type is given. Results here are therefore
    ''' cached apart from any call that names a concrete conversation type, even for the same skill
    ''' and language.
    ''' </summary>
    Public Function MinQuickPickedDuration(Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent-only query over the full range. The time stamp stays at its default, so this key
    ''' differs from a time-stamped call for the same agent, and each is computed and cached on its
    ''' own.
    ''' </summary>
    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The only filter here is the conversation type. The agent, skill, language and time stamp
    ''' parts of the key all hold defaults.
    ''' </summary>
    Public Function MinQuickPickedDuration(ConversationType As ConversationType) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinQuickPickedDuration(Skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinQuickPickedDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Upper-bound-only overloads pass Nothing for lower, and Nothing for an Integer parameter is
    ''' 0, so they act like the range form with lower 0. For example, MinQuickPickedDuration(30)
    ''' forwards lower 0 and upper 30. A single Integer argument binds to this overload, so it is
    ''' always read as an upper bound, never a lower one.
    ''' </summary>
    Public Function MinQuickPickedDuration(upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Adds a time stamp to the upper-bound query. The time stamp goes unchanged into the key, and
    ''' through the key into getConversationResultData, which decides which entries it selects.
    ''' </summary>
    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, ConversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Skill, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Time-stamped overloads from here on combine the agent, conversation type, skill and language
    ''' filters in pairs and triples. Any filter they do not name is defaulted exactly as in the
    ''' overloads above, and lower is 0.
    ''' </summary>
    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Skill, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Skill, language, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType, Skill, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType, Nothing, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Without an agent, the key's agent part holds its default value, so the query is not narrowed
    ''' to one agent at this level.
    ''' </summary>
    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType, Skill, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType, Skill, language, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, ConversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType, Nothing, language, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Agent-based overloads with an upper bound leave the time stamp at its default in the key.
    ''' They differ from their time-stamped counterparts only in that key part.
    ''' </summary>
    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Skill, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Skill, language, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType, Skill, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType, Nothing, language, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType, Skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Conversation type with skill and/or language, with no agent and no time stamp. Lower is
    ''' again 0 because Nothing is passed for it.
    ''' </summary>
    Public Function MinQuickPickedDuration(ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType, Skill, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(ConversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType, Nothing, language, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType, Skill, language, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Skill, language, Nothing, upper)
    End Function


    ''' <summary>
    ''' Single-filter upper-bound overloads fill the other four filters with defaults and lower with
    ''' 0. For example, MinQuickPickedDuration(agent, 60) looks up the key (default, agent,
    ''' Undefined, default, default, 0, 60).
    ''' </summary>
    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(ConversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Skill, Nothing, Nothing, upper)
    End Function

    Public Function MinQuickPickedDuration(language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Explicit range overloads forward lower and upper unchanged. Both values are part of the key,
    ''' so (0, 30) and (10, 30) are computed and cached separately. Both are also passed to every
    ''' histogram's MinQuickPickedDuration call.
    ''' </summary>
    Public Function MinQuickPickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus range with no other filters. Agent, skill and language take their defaults,
    ''' and the conversation type is Undefined.
    ''' </summary>
    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, ConversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, Skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Combines every filter except conversation type, which becomes Undefined. With these
    ''' arguments this is the closest any overload gets to the full seven-parameter call.
    ''' </summary>
    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Skill, language, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType, Skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, agent, ConversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType, Skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType, Skill, language, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, ConversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Range overloads without a time stamp start here. Each leaves the time stamp at its default
    ''' and forwards the lower and upper values the caller gave.
    ''' </summary>
    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Skill, language, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType, Skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType, Skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation-type range queries without an agent. Skill and language are set only where the
    ''' signature names them.
    ''' </summary>
    Public Function MinQuickPickedDuration(ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType, Skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(ConversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType, Skill, language, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Skill, language, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(ConversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(Skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Skill, Nothing, lower, upper)
    End Function

    Public Function MinQuickPickedDuration(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The core overload that all the others forward to. It caches one result per key: the key is
    ''' built from all seven arguments, a cache hit returns at once, and a miss computes the minimum
    ''' across matching entries and stores it. Example: if getConversationResultData returns two
    ''' entries whose histograms report 00:00:04 and 00:00:09 for the range, Result is 00:00:04.
    ''' Later calls with an equal key then return 00:00:04 without recalculating.
    ''' </summary>
    Public Function MinQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' The key holds lower and upper as well as the filters. The same object serves as the
        ' cache lookup key and as the query passed to getConversationResultData.
        Dim Key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, Skill, language, lower, upper)
        Dim Result As TimeSpan

        ' TryGetValue fills Result on a hit. On a miss, Result keeps its default until it is
        ' assigned below.
        If Not MinQuickPickedDurationResults.TryGetValue(Key, Result) Then
            ' Data must expose Count and items whose Value holds a ConversationHistogram. Which
            ' entries it holds is decided entirely by getConversationResultData from the key.
            Dim Data = getConversationResultData(Key)

            ' Enumerable.Min over an empty sequence of a non-nullable type such as TimeSpan throws
            ' InvalidOperationException. That is why the empty case is handled separately.
            If Data.Count > 0 Then
                ' Each histogram reduces its own data to a minimum for the same lower/upper range,
                ' and the outer Min keeps the smallest of those values. If any one histogram
                ' returns TimeSpan.Zero, the overall result is therefore zero.
                Result = Data.Min(Function(x) x.Value.ConversationHistogram.MinQuickPickedDuration(lower, upper))
            Else
                ' With no matching entries the result is TimeSpan.Zero. That zero is cached like
                ' any other value, so later calls with the same key get zero without fetching data
                ' again.
                Result = TimeSpan.Zero
            End If

            ' AddOrUpdate is used so that a value stored for the same key by another call, between
            ' the lookup and this line, is replaced by this call's Result through the update
            ' delegate. The entry ends up holding this call's computed value.
            MinQuickPickedDurationResults.AddOrUpdate(Key, Result, Function(k, v) Result)
        End If

        ' Returns either the cached value or the one just computed. Both paths give the same value
        ' for a key as long as its cache entry is unchanged.
        Return Result
    End Function

    ''' <summary>
    ''' Parameterless average query placed in this region. It forwards with every filter defaulted,
    ''' ConversationType.Undefined and the full 0 to Integer.MaxValue range, the same defaults the
    ''' minimum overloads use.
    ''' </summary>
    Public Function AverageQuickPickedDuration() As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

#End Region

End Class
