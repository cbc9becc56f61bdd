Partial Public Class RealtimeAgentStatistics

#Region "Declarations"

#End Region

#Region "On Hold"

    ''' <summary>
    ''' Counts calls from all Agents, all calltypes, all skills
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, upper As Integer) As Integer
        ' Lower is passed as Nothing, which for an Integer is 0. Every overload that takes only
        ' upper therefore counts from 0 up to upper. ConversationType.Undefined is how all call
        ' types are selected.
        Return OnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Counts calls from single Agent, all calltypes, all skills
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        ' Same as the all-agents version, but the agent argument narrows the key. Its result is
        ' cached separately from the unfiltered count.
        Return OnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Counts calls from all Agents, all skills
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Counts calls from all Agents, all  calltypes
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Counts calls from all Agents, all  calltypes
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function


    ''' <summary>
    ''' Count all calls from the given agent and with the given calltype from all skills
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all calls from the given agent and with the given skill
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all calls from the given agent and with the given skill and the given language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all calls from the given agent and with the given language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from the given agent and with the given calltype and the given skill
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, conversationType, skill, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent and with the given calltype and the given language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, conversationType, Nothing, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType and skill
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, conversationType, skill, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType, skill and language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, conversationType, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType and language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, conversationType, Nothing, language, Nothing, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from all Agents and with the given skill and language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent and with the given calltype
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        ' These overloads take no time slot and pass Nothing as timeStamp. Their results land
        ' under keys that differ from any call that supplies a timeStamp, even when the other
        ' filters match.
        Return OnHold(Nothing, agent, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent and with the given skill
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return OnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent and with the given language
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from the given agent and with the given skill and the given language
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(Nothing, agent, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent and with the given calltype and the given skill
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return OnHold(Nothing, agent, conversationType, skill, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent and with the given calltype and the given language
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(Nothing, agent, conversationType, Nothing, language, Nothing, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType and skill
    ''' </summary>
    Public Function OnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, conversationType, skill, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType and language
    ''' </summary>
    Public Function OnHold(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, conversationType, Nothing, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType, skill and language
    ''' </summary>
    Public Function OnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, conversationType, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given skill and language
    ''' </summary>
    Public Function OnHold(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from the given agent
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        ' With only an agent and upper given, timeStamp, skill and language are all passed as
        ' Nothing and lower becomes 0.
        Return OnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given calltype
    ''' </summary>
    Public Function OnHold(conversationType As ConversationType, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given skill
    ''' </summary>
    Public Function OnHold(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and all conversationTypes and with the given language
    ''' </summary>
    Public Function OnHold(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from all Agents
    ''' </summary>
    Public Function OnHold(lower As Integer, upper As Integer) As Integer
        ' This overload and OnHold(timeStamp, upper) are told apart only by the first argument's
        ' type, Integer versus TimeStamp. Passing an Integer where a TimeStamp was meant silently
        ' selects this range overload.
        Return OnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from all Agents
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        ' Unlike the upper-only overloads, this set passes lower through unchanged, so the range's
        ' lower end is set by the caller.
        Return OnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given skill
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from the given agent and with the given calltype
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent and with the given skill
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from the given agent and with the given skill and the given language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from the given agent and with the given language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from the given agent and with the given calltype and the given skill
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent and with the given calltype and the given language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType and skill
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType, skill and language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType and language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given skill and language
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from the given agent and with the given calltype
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        ' Range overloads without a time slot: timeStamp is passed as Nothing, and both lower and
        ' upper go into the key.
        Return OnHold(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent and with the given skill
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent and with the given language
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from the given agent and with the given skill and the given language
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from the given agent and with the given calltype and the given skill
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent and with the given calltype and the given language
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType and skill
    ''' </summary>
    Public Function OnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType and language
    ''' </summary>
    Public Function OnHold(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given conversationType, skill and language
    ''' </summary>
    Public Function OnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from all Agents and with the given skill and language
    ''' </summary>
    Public Function OnHold(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from the given agent
    ''' </summary>
    Public Function OnHold(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given calltype
    ''' </summary>
    Public Function OnHold(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Count all conversations from all Agents and with the given skill
    ''' </summary>
    Public Function OnHold(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function


    ''' <summary>
    ''' Count all conversations from all Agents and all conversationTypes and with the given language
    ''' </summary>
    Public Function OnHold(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return OnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Central overload that every OnHold overload above funnels into. Nothing for agent, skill or
    ''' language, and ConversationType.Undefined for the type, is what the wrappers pass to mean
    ''' "all". The parameter named ConversationType shares its name with the enum type, so inside
    ''' this body that name refers to the argument.
    ''' </summary>
    Public Function OnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Dim rv As Integer
        ' All seven values go into the key, so each distinct filter combination has its own cache
        ' entry. For example, the same agent queried with range 0..5 and with range 0..10 gives
        ' two separate entries.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' The lookup and the later write are two separate steps, not one atomic operation. Two
        ' threads that miss on the same key at the same time will both compute the total before
        ' either stores it.
        If Not OnHoldResults.TryGetValue(key, rv) Then
            ' The conversations are selected by the same key used for caching, so the cached total
            ' always matches the filter it was computed from.
            Dim conversationsInSameGroup = Me.getConversationResultData(key)
            ' An empty group yields 0, and that 0 is cached like any other result. A filter that
            ' matches no conversations is therefore not looked up again on the next call.
            If conversationsInSameGroup.Count > 0 Then
                ' The range is applied to each conversation entry through its histogram's TotalOnHold(lower,
                ' upper), and the results are then added up. For example, entries giving 2, 0 and
                ' 3 sum to 5. Enumerable.Sum over Integer uses checked arithmetic, so an
                ' overflowing total throws OverflowException. In that case nothing is cached and
                ' the exception reaches the caller.
                rv = conversationsInSameGroup.Sum(Function(pair) pair.Value.ConversationHistogram.TotalOnHold(lower, upper))
            Else
                rv = 0
            End If

            ' AddOrUpdate stores rv whether or not another thread inserted the key after the miss
            ' above. When two computations race, the later write replaces the earlier one instead
            ' of failing.
            OnHoldResults.AddOrUpdate(key, rv, Function(k, vParam) rv)
        End If

        ' On a cache hit this value comes straight from OnHoldResults, without reading the
        ' conversation data again.
        Return rv
    End Function


    ''' <summary>
    ''' The MaxOnHold overloads take no range argument. They always pass lower as Nothing (0) and
    ''' upper as Integer.MaxValue, so the upper end is never capped.
    ''' </summary>
    Public Function MaxOnHold() As Integer
        Return MaxOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Same full range 0..Integer.MaxValue, narrowed only by the time slot. Type, agent, skill and
    ''' language are left as "all".
    ''' </summary>
    Public Function MaxOnHold(timeStamp As TimeStamp) As Integer
        Return MaxOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MaxOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return MaxOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        Return MaxOnHold(timeStamp, agent, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxOnHold(timeStamp, agent, conversationType, skill, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(timeStamp, agent, conversationType, Nothing, language, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxOnHold(timeStamp, Nothing, conversationType, skill, Nothing, Nothing, Integer.MaxValue)
    End Function
    Public Function MaxOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(timeStamp, Nothing, conversationType, skill, language, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(timeStamp, Nothing, conversationType, Nothing, language, Nothing, Integer.MaxValue)
    End Function
    Public Function MaxOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' MaxOnHold overloads without a time slot pass Nothing as timeStamp, just as the OnHold
    ''' overloads without a timeStamp do.
    ''' </summary>
    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        Return MaxOnHold(Nothing, agent, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)
    End Function


#End Region


End Class
