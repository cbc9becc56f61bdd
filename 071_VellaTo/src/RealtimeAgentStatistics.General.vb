' Exposes one average-transferred-duration query through many overloads, each of which fills in
' the filters it does not take and calls the seven-parameter form in a single line. Every call
' reaches that form with arguments in a fixed order: time stamp, agent, conversation type, skill,
' language, lower bound, upper bound. Omitted filters are passed as Nothing, except the
' conversation type, which becomes ConversationType.Undefined. An omitted lower bound becomes 0,
' and an omitted upper bound becomes Integer.MaxValue. No overload keeps state or checks its
' arguments, so the seven-parameter form alone decides what a Nothing or Undefined filter and the
' bounds mean.
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "AverageTransferredDuration"

    ''' <summary>
    ''' This group of nine overloads takes no bounds and no time stamp, so each fills in 0 and
    ''' Integer.MaxValue, the widest Integer range from zero up, and passes Nothing as the time
    ''' stamp. For example, a call with an agent, ConversationType.X and a skill arrives as
    ''' (Nothing, agent, X, skill, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload matches the one above except that the language takes the skill's slot, and the
    ''' skill is sent as Nothing. Overload resolution can tell the two apart only because
    ''' Struct_Skill and Struct_Language are distinct parameter types.
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here on, the no-bound overloads also leave the agent out and pass Nothing in its slot.
    ''' The conversation type is still forwarded as given.
    ''' </summary>
    Public Function AverageTransferredDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Where no conversation type is taken, ConversationType.Undefined is sent rather than Nothing,
    ''' so the core sees the same value here as from every other overload that omits it.
    ''' </summary>
    Public Function AverageTransferredDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload forwards the agent as the only filter. Every other filter is at its default,
    ''' and the range is 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' An argument of type ConversationType binds here, not to the Integer overload below. In VB,
    ''' an enum argument matches its own parameter type exactly, while an Integer argument would
    ''' need a narrowing conversion to reach this one.
    ''' </summary>
    Public Function AverageTransferredDuration(conversationType As ConversationType) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(skill As Struct_Skill) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload and those down to 173 take an upper bound but no lower bound, so lower is
    ''' always forwarded as 0. For example, AverageTransferredDuration(10) arrives as (Nothing,
    ''' Nothing, Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function AverageTransferredDuration(upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This overload starts the overloads that accept a time stamp and pass it on. Every overload
    ''' that does not take one forwards Nothing in its slot.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This overload adds the agent to the time stamp and upper bound, with the conversation type
    ''' as Undefined and the skill and language as Nothing.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This overload and the two after it each vary a single filter next to the time stamp, while
    ''' the agent stays Nothing. The filters keep the same relative order as in the core call, so
    ''' forwarding never reorders arguments.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The two-filter time-stamp overloads start here. With both agent and conversation type given,
    ''' only skill and language remain Nothing.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This overload takes agent, skill and language without a conversation type, so Undefined
    ''' fills that slot. This is the widest filter set in the time-stamp-plus-upper group.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This overload and the next one combine agent and conversation type with one of skill or
    ''' language. The filter that is not given goes through as Nothing.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' In this overload and the two after it, the time stamp is forwarded without an agent. The
    ''' conversation type, where it is taken, still goes to the third position.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only skill and language are filtered here, alongside the time stamp. Agent is Nothing and
    ''' the conversation type is Undefined.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This overload and those below, down to 173, take no time stamp but do take an upper bound.
    ''' They forward Nothing, then the given filters, then 0 and upper.
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTransferredDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferredDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This overload combines agent, skill and language under an upper bound, with no conversation
    ''' type. To get the same filters with no effective bound, pass Integer.MaxValue as upper.
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This overload filters on agent, conversation type, skill and language together. It is the
    ''' fullest overload without a time stamp or lower bound, and only the time stamp and lower are
    ''' defaulted.
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here to 157, the agent is left out. The conversation type, skill and language are
    ''' forwarded in their fixed positions.
    ''' </summary>
    Public Function AverageTransferredDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferredDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageTransferredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function AverageTransferredDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is one of the single-filter overloads with an upper bound. To cap a lone agent's query,
    ''' for example at 5, this form sends (Nothing, agent, Undefined, Nothing, Nothing, 0, 5).
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Passing a ConversationType value and an Integer binds this overload. Passing two Integers
    ''' binds the (lower, upper) overload below instead, because an Integer would need a narrowing
    ''' conversion to become a ConversationType.
    ''' </summary>
    Public Function AverageTransferredDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageTransferredDuration(skill As Struct_Skill, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageTransferredDuration(language As Struct_Language, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Here both bounds come from the caller, and every filter is at its default. For example, (3,
    ''' 8) arrives as (Nothing, Nothing, Undefined, Nothing, Nothing, 3, 8). Neither overload checks
    ''' that lower is at most upper; both values are passed through as they are.
    ''' </summary>
    Public Function AverageTransferredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload starts the overloads that take a time stamp with both bounds. A call with a
    ''' time stamp and two Integers binds here, rather than to the (timeStamp, conversationType,
    ''' upper) form.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' These two-filter time-stamp overloads mirror the upper-only set at 76 to 97, except that the
    ''' caller's lower bound replaces the fixed 0.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload passes agent, skill and language together with both bounds. Undefined is used
    ''' for the conversation type, because this form does not take one.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and conversation type are given here along with one of skill or language. The other
    ''' one is sent as Nothing.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here to 237, the time stamp goes with both bounds and no agent. These overloads match
    ''' 100 to 113, except that the lower bound is forwarded as given.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This overload and those below take both bounds but no time stamp. Each therefore forwards
    ''' Nothing first, then its filters in the fixed order, then lower and upper unchanged.
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This overload combines agent, skill and language with both bounds. Because no conversation
    ''' type is taken, Undefined fills the third slot, as in the other overloads without one.
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AverageTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This overload supplies every filter except the time stamp. It differs from the
    ''' seven-parameter form only in that the time stamp is forced to Nothing.
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here to 281, both the agent and the time stamp are left out. Conversation type, skill
    ''' and language are forwarded in the fixed positions with the caller's bounds.
    ''' </summary>
    Public Function AverageTransferredDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AverageTransferredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function AverageTransferredDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The last four overloads each pair one filter with both bounds. A call with a
    ''' ConversationType and two Integers binds at 288, not here or at 176, because the enum type
    ''' matches only that parameter exactly.
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageTransferredDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload forwards the language as the only filter, with the caller's lower and upper.
    ''' The agent and skill are Nothing, and the conversation type is Undefined.
    ''' </summary>
    Public Function AverageTransferredDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

#End Region

End Class
