' Answers "unique connected" counts for the realtime agent statistics, narrowed by any mix of time
' stamp, agent, conversation type, skill and language and bounded by a lower and an upper value.
' Each UniqueConnected overload fills the slots it does not take with Nothing,
' ConversationType.Undefined or a lower bound of 0, then forwards to the seven-argument version.
' That version packs all seven values into a RealtimeAgentConversationStatisticsKey and looks the
' key up in the shared UniqueConnectedResults cache. Only on a miss does it ask
' getConversationResultData for matching entries, sum their histogram counts and store the total
' under the key. The MaxUniqueConnected overloads forward the same way but always pass 0 and
' Int32.MaxValue as the bounds.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Unique Connected"
    ''' <summary>
    ''' The overloads from here through the language-only form take only an upper bound and pass 0
    ''' as the lower bound. UniqueConnected(ts, agent, 10) therefore builds exactly the key that
    ''' UniqueConnected(ts, agent, ConversationType.Undefined, Nothing, Nothing, 0, 10) would build,
    ''' and the two calls share one cache entry.
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], ConversationType.Undefined, Nothing, Nothing, 0, [upper])
    End Function
    ''' <summary>
    ''' Passing ConversationType.Undefined here gives the key (ts, Nothing, Undefined, Nothing,
    ''' Nothing, 0, upper). That is the same key the time-stamp-and-bounds overload builds when its
    ''' lower bound is 0, because Undefined is also what the overloads without a type pass.
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [conversationType] As ConversationType, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, [conversationType], Nothing, Nothing, 0, [upper])
    End Function
    ''' <summary>
    ''' Skill and language have separate slots in the core call. A single-filter overload only
    ''' places its one value in the right position, and every other filter slot gets Nothing or
    ''' Undefined.
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [skill] As Struct_Skill, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, ConversationType.Undefined, [skill], Nothing, 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, ConversationType.Undefined, Nothing, [language], 0, [upper])
    End Function
    ''' <summary>
    ''' The two- and three-filter overloads keep the core's fixed order of agent, conversation type,
    ''' skill, language. Filters the caller omits become Nothing, or Undefined for the conversation
    ''' type, so the resulting key depends only on which filters were given and never on which
    ''' overload was picked.
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], [conversationType], Nothing, Nothing, 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [skill] As Struct_Skill, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], ConversationType.Undefined, [skill], Nothing, 0, [upper])
    End Function
    ''' <summary>
    ''' The conversation type defaults to Undefined here while the other three filters are kept. An
    ''' agent A, skill S, language L and upper 20 become the key (ts, A, Undefined, S, L, 0, 20).
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], ConversationType.Undefined, [skill], [language], 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], ConversationType.Undefined, Nothing, [language], 0, [upper])
    End Function
    ''' <summary>
    ''' All filters except language are given here, and language is passed as Nothing.
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], [conversationType], [skill], Nothing, 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], [conversationType], Nothing, [language], 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, [conversationType], [skill], Nothing, 0, [upper])
    End Function
    ''' <summary>
    ''' The agent slot is Nothing, so the key carries no agent. Only the conversation type, skill
    ''' and language given here narrow the entries that are summed.
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, [conversationType], [skill], [language], 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [conversationType] As ConversationType, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, [conversationType], Nothing, [language], 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, ConversationType.Undefined, [skill], [language], 0, [upper])
    End Function
    ''' <summary>
    ''' From here the overloads take no time stamp and pass Nothing in its slot. Their keys
    ''' therefore differ from those of the time-stamped overloads even when every filter matches.
    ''' </summary>
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], [conversationType], Nothing, Nothing, 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [skill] As Struct_Skill, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], ConversationType.Undefined, [skill], Nothing, 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], ConversationType.Undefined, Nothing, [language], 0, [upper])
    End Function
    ''' <summary>
    ''' Three filters without a time stamp: the conversation type becomes Undefined, the time stamp
    ''' Nothing, and the lower bound 0.
    ''' </summary>
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], ConversationType.Undefined, [skill], [language], 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], [conversationType], [skill], Nothing, 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], [conversationType], Nothing, [language], 0, [upper])
    End Function
    ''' <summary>
    ''' The widest upper-only form without a time stamp: all four filters are given, and only the
    ''' time stamp (Nothing) and the lower bound (0) are filled in.
    ''' </summary>
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], [conversationType], [skill], [language], 0, [upper])
    End Function
    ''' <summary>
    ''' The agent is Nothing in this group, so these keys are narrowed only by conversation type,
    ''' skill or language.
    ''' </summary>
    Public Function UniqueConnected(ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, [conversationType], [skill], Nothing, 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [conversationType] As ConversationType, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, [conversationType], Nothing, [language], 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, [conversationType], [skill], [language], 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, ConversationType.Undefined, [skill], [language], 0, [upper])
    End Function
    ''' <summary>
    ''' The single-filter forms without a time stamp leave three of the four filter slots empty.
    ''' UniqueConnected(agent, 5) becomes the key (Nothing, agent, Undefined, Nothing, Nothing, 0,
    ''' 5).
    ''' </summary>
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], ConversationType.Undefined, Nothing, Nothing, 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [conversationType] As ConversationType, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, [conversationType], Nothing, Nothing, 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [skill] As Struct_Skill, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, ConversationType.Undefined, [skill], Nothing, 0, [upper])
    End Function
    Public Function UniqueConnected(ByVal [language] As Struct_Language, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, [language], 0, [upper])
    End Function
    ''' <summary>
    ''' This form leaves every filter empty. UniqueConnected(1, 3) asks for the key (Nothing,
    ''' Nothing, Undefined, Nothing, Nothing, 1, 3). Because the first parameter is Int32, a call
    ''' with two integers selects this overload rather than one that takes a filter.
    ''' </summary>
    Public Function UniqueConnected(ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, [lower], [upper])
    End Function
    ''' <summary>
    ''' The overloads from here to the core version repeat the earlier filter combinations but pass
    ''' the caller's lower bound instead of 0. With a lower bound of 0 each builds the same key as
    ''' its upper-only counterpart, so both return the same cached value.
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, ConversationType.Undefined, Nothing, Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], ConversationType.Undefined, Nothing, Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [conversationType] As ConversationType, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, [conversationType], Nothing, Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [skill] As Struct_Skill, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, ConversationType.Undefined, [skill], Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, ConversationType.Undefined, Nothing, [language], [lower], [upper])
    End Function
    ''' <summary>
    ''' The agent and conversation type are kept with explicit bounds. Skill and language become
    ''' Nothing.
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], [conversationType], Nothing, Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [skill] As Struct_Skill, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], ConversationType.Undefined, [skill], Nothing, [lower], [upper])
    End Function
    ''' <summary>
    ''' The conversation type is the only filter set to Undefined here. The time stamp, the other
    ''' three filters and both bounds come from the caller.
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], ConversationType.Undefined, [skill], [language], [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], ConversationType.Undefined, Nothing, [language], [lower], [upper])
    End Function
    ''' <summary>
    ''' Four of the five key dimensions are given here. Only the language slot is passed as Nothing.
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], [conversationType], [skill], Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], [agent], [conversationType], Nothing, [language], [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, [conversationType], [skill], Nothing, [lower], [upper])
    End Function
    ''' <summary>
    ''' All filters except the agent are given, and the agent slot is Nothing.
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, [conversationType], [skill], [language], [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [conversationType] As ConversationType, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, [conversationType], Nothing, [language], [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected([timeStamp], Nothing, ConversationType.Undefined, [skill], [language], [lower], [upper])
    End Function
    ''' <summary>
    ''' These overloads, with a time stamp of Nothing and the caller's bounds, mirror the upper-only
    ''' group that begins with the agent-and-type form.
    ''' </summary>
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], [conversationType], Nothing, Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [skill] As Struct_Skill, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], ConversationType.Undefined, [skill], Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], ConversationType.Undefined, Nothing, [language], [lower], [upper])
    End Function
    ''' <summary>
    ''' The conversation type becomes Undefined, and the time stamp becomes Nothing.
    ''' </summary>
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], ConversationType.Undefined, [skill], [language], [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], [conversationType], [skill], Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], [conversationType], Nothing, [language], [lower], [upper])
    End Function
    ''' <summary>
    ''' All four filters and both bounds are given here. Only the time stamp is Nothing.
    ''' </summary>
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], [conversationType], [skill], [language], [lower], [upper])
    End Function
    ''' <summary>
    ''' With no agent and no time stamp, only conversation type, skill and language narrow these
    ''' keys.
    ''' </summary>
    Public Function UniqueConnected(ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, [conversationType], [skill], Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [conversationType] As ConversationType, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, [conversationType], Nothing, [language], [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, [conversationType], [skill], [language], [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, ConversationType.Undefined, [skill], [language], [lower], [upper])
    End Function
    ''' <summary>
    ''' These single-filter forms take explicit bounds and leave the time stamp Nothing.
    ''' UniqueConnected(agent, 2, 8) becomes the key (Nothing, agent, Undefined, Nothing, Nothing,
    ''' 2, 8).
    ''' </summary>
    Public Function UniqueConnected(ByVal [agent] As Struct_Agent, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, [agent], ConversationType.Undefined, Nothing, Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [conversationType] As ConversationType, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, [conversationType], Nothing, Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [skill] As Struct_Skill, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, ConversationType.Undefined, [skill], Nothing, [lower], [upper])
    End Function
    Public Function UniqueConnected(ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        Return UniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, [language], [lower], [upper])
    End Function
    ''' <summary>
    ''' This is where every UniqueConnected overload ends up. It returns the cached count for the
    ''' key when one is stored. Otherwise it computes the count by summing each matching entry's
    ''' ConversationHistogram.UniqueConnected over the same lower and upper bounds, then caches the
    ''' total. It returns 0 when no entry matches.
    ''' </summary>
    Public Function UniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [ConversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language, ByVal [lower] As Int32, ByVal [upper] As Int32) As Int32
        ' The key holds all seven arguments. Calls that differ only in their bounds, such as (0,
        ' 10) and (1, 10), are therefore computed and cached separately.
        Dim key As New RealtimeAgentConversationStatisticsKey([timeStamp], [agent], [ConversationType], [skill], [language], [lower], [upper])
        Dim result As Int32

        ' On a hit the stored value is returned without consulting the result data. The answer for
        ' a key stays whatever was stored for as long as that entry remains in
        ' UniqueConnectedResults.
        If Not (Me.UniqueConnectedResults.TryGetValue(key, result)) Then

            ' getConversationResultData receives the whole key. The same filters and bounds that
            ' identify the cache entry also select the entries that are summed.
            Dim resultData = getConversationResultData(key)
            If resultData.Count > 0 Then
                ' The count is the sum of the unique connected counts of the returned entries. For example,
                ' entries holding 2, 0 and 5 give 7.
                result = resultData.Sum(Function(x) x.Value.ConversationHistogram.UniqueConnected(lower, upper))
            Else
                ' An empty result is stored as 0 like any other value. A later call with the same
                ' key is then a cache hit rather than another data lookup.
                result = 0
            End If

            ' The update delegate ignores the value already stored and returns this call's result.
            ' If two threads miss on the same key at once, both compute, the last writer's value
            ' stays in the cache, and each thread returns the value it computed itself.
            Me.UniqueConnectedResults.AddOrUpdate(key, result, Function(_key, _result) result)
        End If


        ' On a hit, result was filled by TryGetValue. On a miss it holds the value just computed
        ' and stored.
        Return result
    End Function
    ''' <summary>
    ''' The parameterless form sets no filters and asks for the widest bounds, 0 to Int32.MaxValue.
    ''' </summary>
    Public Function MaxUniqueConnected() As Int32
        Return MaxUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' None of the MaxUniqueConnected overloads take bounds from the caller. Each passes 0 and
    ''' Int32.MaxValue, so a range cannot be narrowed through them, and the time-stamped ones vary
    ''' only in which filters are given.
    ''' </summary>
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp) As Int32
        Return MaxUniqueConnected([timeStamp], Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent) As Int32
        Return MaxUniqueConnected([timeStamp], [agent], ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [conversationType] As ConversationType) As Int32
        Return MaxUniqueConnected([timeStamp], Nothing, [conversationType], Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [skill] As Struct_Skill) As Int32
        Return MaxUniqueConnected([timeStamp], Nothing, ConversationType.Undefined, [skill], Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [language] As Struct_Language) As Int32
        Return MaxUniqueConnected([timeStamp], Nothing, ConversationType.Undefined, Nothing, [language], 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' The agent and conversation type are kept with the time stamp. Skill and language are
    ''' Nothing, and the bounds are the full 0 to Int32.MaxValue range.
    ''' </summary>
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType) As Int32
        Return MaxUniqueConnected([timeStamp], [agent], [conversationType], Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [skill] As Struct_Skill) As Int32
        Return MaxUniqueConnected([timeStamp], [agent], ConversationType.Undefined, [skill], Nothing, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' The conversation type becomes Undefined while agent, skill and language are kept. The bounds
    ''' are again 0 and Int32.MaxValue.
    ''' </summary>
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language) As Int32
        Return MaxUniqueConnected([timeStamp], [agent], ConversationType.Undefined, [skill], [language], 0, Int32.MaxValue)
    End Function
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [language] As Struct_Language) As Int32
        Return MaxUniqueConnected([timeStamp], [agent], ConversationType.Undefined, Nothing, [language], 0, Int32.MaxValue)
    End Function
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill) As Int32
        Return MaxUniqueConnected([timeStamp], [agent], [conversationType], [skill], Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType, ByVal [language] As Struct_Language) As Int32
        Return MaxUniqueConnected([timeStamp], [agent], [conversationType], Nothing, [language], 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' The agent is Nothing here, so only conversation type and skill narrow the result along with
    ''' the time stamp.
    ''' </summary>
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill) As Int32
        Return MaxUniqueConnected([timeStamp], Nothing, [conversationType], [skill], Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [conversationType] As ConversationType, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language) As Int32
        Return MaxUniqueConnected([timeStamp], Nothing, [conversationType], [skill], [language], 0, Int32.MaxValue)
    End Function
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [conversationType] As ConversationType, ByVal [language] As Struct_Language) As Int32
        Return MaxUniqueConnected([timeStamp], Nothing, [conversationType], Nothing, [language], 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' The time stamp, skill and language are kept, with no agent and an Undefined conversation
    ''' type.
    ''' </summary>
    Public Function MaxUniqueConnected(ByVal [timeStamp] As TimeStamp, ByVal [skill] As Struct_Skill, ByVal [language] As Struct_Language) As Int32
        Return MaxUniqueConnected([timeStamp], Nothing, ConversationType.Undefined, [skill], [language], 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Apart from the parameterless form, this is the only MaxUniqueConnected overload without a
    ''' time stamp parameter. It passes Nothing in that slot and keeps only the agent and
    ''' conversation type.
    ''' </summary>
    Public Function MaxUniqueConnected(ByVal [agent] As Struct_Agent, ByVal [conversationType] As ConversationType) As Int32
        Return MaxUniqueConnected(Nothing, [agent], [conversationType], Nothing, Nothing, 0, Int32.MaxValue)
    End Function
#End Region
End Class
