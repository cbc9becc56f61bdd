' Offers many overloads of ConnectedDuration. Each one only forwards to a seven-parameter
' ConnectedDuration and returns that TimeSpan unchanged. The target's arguments are, in order, a
' time stamp, an agent, a conversation type, a skill, a language, a lower bound and an upper
' bound. Any argument an overload does not take gets a fixed default: Nothing for the time stamp,
' agent, skill and language, ConversationType.Undefined for the conversation type, 0 for lower and
' Integer.MaxValue for upper. The overloads form three blocks (no bound, upper bound only, both
' bounds), and none of them holds state of its own.
Option Explicit On
Option Infer Off

Imports System.Windows.Forms
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' This is the first block, where no bound is taken, so each call passes 0 as lower and
    ''' Integer.MaxValue as upper. No form in this block has a time stamp parameter, so the first
    ''' slot is always Nothing. For example, ConnectedDuration(agent, language) forwards as
    ''' (Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue).
    ''' </summary>
    Public Overloads Function ConnectedDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan

        ' Each overload writes out its own defaults rather than sharing them, so changing a
        ' default, such as the Integer.MaxValue upper bound, means editing every form that passes
        ' it.
        Return ConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan

        ' In Visual Basic, passing Nothing gives the parameter type's default value, so the time
        ' stamp slot gets a default rather than a value from the caller.
        Return ConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' When a conversation type is taken, it replaces ConversationType.Undefined in the third slot;
    ''' the language slot here gets Nothing.
    ''' </summary>
    Public Overloads Function ConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

        Return ConnectedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan

        Return ConnectedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan

        Return ConnectedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' From here on, this block drops the agent, so the second slot is Nothing and only the
    ''' conversation type, skill and language come from the caller.
    ''' </summary>
    Public Overloads Function ConnectedDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    Public Overloads Function ConnectedDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    Public Overloads Function ConnectedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' With no conversation type parameter, the third slot falls back to
    ''' ConversationType.Undefined, the same value every form without that parameter passes.
    ''' </summary>
    Public Overloads Function ConnectedDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Single-filter forms start here, and each passes one caller value plus defaults for the other
    ''' six slots. ConnectedDuration(agent) sends the same arguments as the both-bounds call
    ''' ConnectedDuration(agent, 0, Integer.MaxValue).
    ''' </summary>
    Public Overloads Function ConnectedDuration(agent As Struct_Agent) As TimeSpan

        Return ConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Only the third slot carries a caller value; agent, skill and language are Nothing, and the
    ''' bounds are 0 and Integer.MaxValue.
    ''' </summary>
    Public Overloads Function ConnectedDuration(conversationType As ConversationType) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    Public Overloads Function ConnectedDuration(skill As Struct_Skill) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This is the last form without a bound; every overload after it takes at least an upper
    ''' bound.
    ''' </summary>
    Public Overloads Function ConnectedDuration(language As Struct_Language) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This is the second block: the caller sets upper, and lower stays 0. A single Integer
    ''' argument binds here as the upper bound, not the lower, so ConnectedDuration(50) forwards as
    ''' (Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, 50). To set only a lower
    ''' bound, call ConnectedDuration(lower, Integer.MaxValue).
    ''' </summary>
    Public Overloads Function ConnectedDuration(upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Every time stamp form takes an upper bound. A caller who wants a time stamp but no upper
    ''' limit passes Integer.MaxValue, as in ConnectedDuration(ts, Integer.MaxValue), which matches
    ''' what the first-block forms send.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan

        ' The time stamp fills the first slot and goes through as received.
        Return ConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The time stamp forms list their filters in the target's own order (agent, conversation type,
    ''' skill, language), with upper last.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' These are the two-filter time stamp forms; any filter not named becomes Nothing or
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Skill and language go together here while the conversation type stays Undefined, so the
    ''' third slot and the lower bound of 0 are the only defaults.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' No overload in this file combines a time stamp with all four filters. The widest time stamp
    ''' forms, like this one, leave exactly one filter at its default; here that is the agent.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' This is the last time stamp form with only an upper bound. Skill and language fill the
    ''' fourth and fifth slots, and agent and conversation type take their defaults.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' These forms have no time stamp, so the first slot is Nothing; the caller chooses upper while
    ''' lower stays 0.
    ''' </summary>
    Public Overloads Function ConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' ConnectedDuration(agent, skill, language, Integer.MaxValue) forwards the same arguments as
    ''' the three-argument agent, skill and language form in the first block.
    ''' </summary>
    Public Overloads Function ConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' For example, ConnectedDuration(agent, ct, skill, Integer.MaxValue) sends (Nothing, agent,
    ''' ct, skill, Nothing, 0, Integer.MaxValue), which is identical to ConnectedDuration(agent, ct,
    ''' skill).
    ''' </summary>
    Public Overloads Function ConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' This form takes all four filters and an upper bound, so only the time stamp and the lower
    ''' bound use defaults.
    ''' </summary>
    Public Overloads Function ConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, conversationType, skill, language, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Because this block fixes lower at 0, ConnectedDuration(agent, 10) and
    ''' ConnectedDuration(agent, 0, 10) pass identical arguments.
    ''' </summary>
    Public Overloads Function ConnectedDuration(agent As Struct_Agent, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    Public Overloads Function ConnectedDuration(conversationType As ConversationType, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' ConnectedDuration(skill, 10) forwards as (Nothing, Nothing, ConversationType.Undefined,
    ''' skill, Nothing, 0, 10).
    ''' </summary>
    Public Overloads Function ConnectedDuration(skill As Struct_Skill, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' This is the last form with only an upper bound; the language fills the fifth slot and every
    ''' other filter takes its default.
    ''' </summary>
    Public Overloads Function ConnectedDuration(language As Struct_Language, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' This is the third block, where the caller supplies both bounds and they pass through
    ''' unchanged, with no comparison made here. ConnectedDuration(5, 20) forwards as (Nothing,
    ''' Nothing, ConversationType.Undefined, Nothing, Nothing, 5, 20).
    ''' </summary>
    Public Overloads Function ConnectedDuration(lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' In this block too, the time stamp forms always take the upper bound, here together with the
    ''' lower one.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Each time stamp form in this block matches a second-block form with the same filters. The
    ''' only difference is that lower comes from the caller instead of being 0.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' In every form that takes bounds, lower and upper are the last two parameters, which matches
    ''' the last two slots of the target.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Conversation type, skill and language are passed with the time stamp, while the agent slot
    ''' is Nothing.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' This is the last time stamp form; it pairs skill and language with both bounds.
    ''' </summary>
    Public Overloads Function ConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' These forms have no time stamp and take both bounds, so only the first slot and the omitted
    ''' filters get defaults.
    ''' </summary>
    Public Overloads Function ConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Only the time stamp slot uses a default here, which makes this the public form closest to
    ''' the seven-argument call.
    ''' </summary>
    Public Overloads Function ConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, conversationType, skill, language, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Skill and language are passed with both bounds; the agent is Nothing and the conversation
    ''' type is Undefined.
    ''' </summary>
    Public Overloads Function ConnectedDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' These single-filter forms take both bounds. ConnectedDuration(agent, 0, Integer.MaxValue)
    ''' forwards exactly as the one-argument ConnectedDuration(agent) does.
    ''' </summary>
    Public Overloads Function ConnectedDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Overloads Function ConnectedDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' This is the last overload: the language is the only filter, placed in the fifth slot, with
    ''' the caller's lower and upper after it.
    ''' </summary>
    Public Overloads Function ConnectedDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return ConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

End Class
