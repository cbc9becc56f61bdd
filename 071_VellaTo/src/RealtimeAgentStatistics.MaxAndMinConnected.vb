Imports VellaTo.GeneralDefinitions
Imports System.Collections.Concurrent
Imports DevExpress.XtraScheduler.Internal
Imports System.Xml.Serialization
Imports System.Drawing
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region "Max Connected"

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the ConversationType
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType, upper As Integer) As Integer
        ' Only upper is given here, so lower is fixed at 0. The other filters stay unset:
        ' Nothing for timeStamp, agent, skill and language, and ConversationType.Undefined for
        ' the conversation type. The skill and language overloads that follow do the same.
        Return MaxConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Skill
    ''' </summary>
    Public Function MaxConnected(skill As Struct_Skill, upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Language
    ''' </summary>
    Public Function MaxConnected(language As Struct_Language, upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits
    ''' </summary>
    Public Function MaxConnected(lower As Integer, upper As Integer) As Integer
        ' All five filters stay unset, so the result depends only on lower and upper.
        Return MaxConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the TimeStamp
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        ' From here on the overloads take timeStamp first. Every filter that is not a
        ' parameter is passed as Nothing, or as ConversationType.Undefined for the
        ' conversation type.
        Return MaxConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Agent
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function


    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the ConversationType
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Skill
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Agent
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Agent
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Agent
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Agent
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Agent
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Agent
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the ConversationType
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the ConversationType
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the ConversationType
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Skill
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the type of ConversationType
    ''' </summary>
    Public Function MaxConnected(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        ' Overloads that start with agent, conversationType, skill or language pass Nothing
        ' for timeStamp.
        Return MaxConnected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Skill
    ''' </summary>
    Public Function MaxConnected(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Language
    ''' </summary>
    Public Function MaxConnected(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Agent
    ''' </summary>
    Public Function MaxConnected(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Agent
    ''' </summary>
    Public Function MaxConnected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Agent
    ''' </summary>
    Public Function MaxConnected(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Agent
    ''' </summary>
    Public Function MaxConnected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the type of ConversationType
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the type of ConversationType
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the type of ConversationType
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the skill
    ''' </summary>
    Public Function MaxConnected(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the Agent
    ''' </summary>
    Public Function MaxConnected(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function


    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the type of ConversationType
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        ' This overload passes the same arguments as MaxConnected(conversationType, upper)
        ' above whenever lower is 0.
        Return MaxConnected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for a Skill
    ''' </summary>
    Public Function MaxConnected(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for a Language
    ''' </summary>
    Public Function MaxConnected(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Max Connected between the upper and lower limits for the type of ConversationType
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' If the key is not found, TryGetValue sets this to 0; both branches below assign it
        ' before it is stored.
        Dim result As Integer

        ' The key carries all seven arguments, the bounds included. MaxConnected(skill, 0, 10)
        ' and MaxConnected(skill, 0, 20) therefore build different keys and are cached
        ' separately. MaxConnected(skill, 10) passes exactly the same seven values as
        ' MaxConnected(skill, 0, 10).
        Dim key = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' On a hit the stored value is returned as is. This method never recomputes or
        ' refreshes an entry once it has been stored, even if the underlying statistics change
        ' afterwards.
        If Not Me.MaxConnectedResults.TryGetValue(key, result) Then
            ' The filtered data is derived from the key alone, so any filter that should
            ' affect the result has to be part of RealtimeAgentConversationStatisticsKey. A
            ' filter that is not in the key would make different requests share one cached
            ' entry.
            Dim filteredStatistics = getConversationResultData(key)
            ' Enumerable.Max throws InvalidOperationException on an empty sequence when the
            ' selector returns a non-nullable value. Checking Count first turns "nothing
            ' matched" into 0 instead of an exception.
            If filteredStatistics.Count > 0 Then
                ' For example, three matching entries with 2, 5 and 3 connected conversations
                ' give 5.
                result = filteredStatistics.Max(Function(x) x.Value.ConversationHistogram.MaxTotalConnected(lower, upper))

            Else
                ' An empty filter result is stored and returned as 0. That is the same value
                ' as a filter whose matching entries all have 0 connected conversations, so
                ' callers cannot tell the two cases apart.
                result = 0
            End If
            ' Another thread may store a value for the same key between the failed lookup
            ' above and this call. The update delegate ignores whatever is already stored and
            ' writes this thread's result, so the last writer wins. Each caller still returns
            ' the value it computed itself.
            Me.MaxConnectedResults.AddOrUpdate(key, result, Function(x, y) result)
        End If
        Return result
    End Function

#End Region

#Region "Min Connected"

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected() As Integer
        ' The bounds default to 0 and Integer.MaxValue, which spans every non-negative
        ' Integer. Every overload down to MinConnected(language) uses that same pair and
        ' differs only in which filters it sets.
        Return MinConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp) As Integer
        ' MinConnected(timeStamp) and MinConnected(timeStamp, Integer.MaxValue) pass identical
        ' arguments.
        Return MinConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return MinConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return MinConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return MinConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return MinConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MinConnected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MinConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinConnected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return MinConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinConnected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinConnected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinConnected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinConnected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinConnected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(agent As Struct_Agent, conversationType As ConversationType) As Integer
        ' No timeStamp is given here, so Nothing is passed for it.
        Return MinConnected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MinConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(agent As Struct_Agent, language As Struct_Language) As Integer
        Return MinConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected
    ''' </summary>
    Public Function MinConnected(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinConnected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinConnected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinConnected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinConnected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinConnected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(agent As Struct_Agent) As Integer
        ' Only the agent filter is set; timeStamp, skill and language are Nothing and the
        ' conversation type is Undefined.
        Return MinConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(conversationType As ConversationType) As Integer
        ' Called with a ConversationType value, this overload is chosen. An Integer argument
        ' binds to MinConnected(upper) instead, because an exact type match wins overload
        ' resolution.
        Return MinConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(skill As Struct_Skill) As Integer
        Return MinConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(language As Struct_Language) As Integer
        Return MinConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Get the Min Connected between the upper and lower limits.
    ''' </summary>
    Public Function MinConnected(upper As Integer) As Integer
        ' From here on the caller supplies upper, and lower stays 0. MinConnected(upper)
        ' filters by bounds only and must be passed an Integer; a ConversationType value
        ' selects MinConnected(conversationType) instead.
        Return MinConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, upper As Integer) As Integer
        ' Here timeStamp is set and only the upper bound is narrowed. The remaining overloads
        ' in this region follow the same pattern and add agent, conversation type, skill or
        ' language filters.
        Return MinConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return MinConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        ' With an Integer in the second position this overload is not picked, because the
        ' exact match is MinConnected(timeStamp, upper). A ConversationType has to be passed
        ' together with upper to reach it.
        Return MinConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        ' The agent and conversation type are both set, and skill and language stay Nothing;
        ' lower is 0.
        Return MinConnected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MinConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        ' The conversation type is passed as Undefined because this overload has no parameter
        ' for it.
        Return MinConnected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MinConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinConnected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinConnected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        ' Only the agent is left unset here; all other filters and upper come from the caller.
        Return MinConnected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Get the Min Connected.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinConnected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

#End Region

End Class
