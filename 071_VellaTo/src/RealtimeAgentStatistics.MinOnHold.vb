' Provides many shortcut overloads of MinOnHold, and each one forwards to the single
' seven-argument MinOnHold(timeStamp, agent, conversationType, skill, language, lower, upper) and
' returns its Integer unchanged. Each overload fills the slots it does not take with fixed values:
' Nothing for the timestamp, agent, skill and language, ConversationType.Undefined for the
' conversation type, 0 for lower and Integer.MaxValue for upper. The overloads fall into three
' runs: those with no bounds, those taking only upper, and those taking lower and upper. No
' overload reads or changes any state of the instance, so they can be called in any order.
Imports VellaTo.GeneralDefinitions

Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region "NumberOnHold"
    ''' <summary>
    ''' The overloads from here up to the one taking only a Struct_Language take no bounds and
    ''' always pass 0 as lower and Integer.MaxValue as upper. For example, MinOnHold(ts, lang)
    ''' becomes MinOnHold(ts, Nothing, ConversationType.Undefined, Nothing, lang, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language are not taken here, so both slots get Nothing. MinOnHold(ts, agentA, ct)
    ''' therefore forwards (ts, agentA, ct, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Me.MinOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This overload and the ones taking (TimeStamp, Struct_Agent, Struct_Language) and (TimeStamp,
    ''' Struct_Agent, ConversationType) have the same count of parameters. VB picks among them only
    ''' by the type of the third argument, so adding an overload with an existing type sequence
    ''' would not compile.
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Me.MinOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return Me.MinOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every overload keeps its parameters in the same relative order as the seven-argument call:
    ''' timeStamp, agent, conversationType, skill, language, lower, upper. A caller who writes the
    ''' skill before the agent matches no overload.
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Me.MinOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Me.MinOnHold(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' When the agent is left out, its slot gets Nothing and the remaining arguments keep their
    ''' positions. For example, (ts, ct, sk) forwards as (ts, Nothing, ct, sk, Nothing, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here on the first parameter is not a TimeStamp, so Nothing goes into the timeStamp
    ''' slot. For a value type, Nothing is its default value.
    ''' </summary>
    Public Function MinOnHold(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Me.MinOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Me.MinOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, language As Struct_Language) As Integer
        Return Me.MinOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Me.MinOnHold(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Me.MinOnHold(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This overload passes all four filters and only the timestamp slot gets Nothing. It is the
    ''' most complete form in this run that takes no bounds.
    ''' </summary>
    Public Function MinOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinOnHold(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Me.MinOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(conversationType As ConversationType, language As Struct_Language) As Integer
        Return Me.MinOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinOnHold(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(skill As Struct_Skill, language As Struct_Language) As Integer
        Return Me.MinOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' These single-filter forms leave three of the four filter slots at Nothing or
    ''' ConversationType.Undefined, and they leave the bounds at 0 and Integer.MaxValue.
    ''' </summary>
    Public Function MinOnHold(agent As Struct_Agent) As Integer
        Return Me.MinOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' A call with a ConversationType value binds here. A plain Integer argument binds to the
    ''' MinOnHold(upper As Integer) overload below instead, because that overload is an exact
    ''' Integer match.
    ''' </summary>
    Public Function MinOnHold(conversationType As ConversationType) As Integer
        Return Me.MinOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(skill As Struct_Skill) As Integer
        Return Me.MinOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinOnHold(language As Struct_Language) As Integer
        Return Me.MinOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The second run starts here. In it, the caller gives only upper and lower is fixed at 0. For
    ''' example, MinOnHold(5) forwards (Nothing, Nothing, ConversationType.Undefined, Nothing,
    ''' Nothing, 0, 5), so the 5 is the upper bound and not the lower.
    ''' </summary>
    Public Function MinOnHold(upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' With a timestamp and a bound of 30, the call forwards (ts, Nothing,
    ''' ConversationType.Undefined, Nothing, Nothing, 0, 30).
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' The last Integer in each overload of this run always lands in the seventh slot, whatever
    ''' filters come before it.
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Here three filters and upper are given. The conversation type falls back to
    ''' ConversationType.Undefined and lower to 0.
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Overloads from here to the end of this run take no TimeStamp, so the first slot gets Nothing
    ''' alongside the 0 lower bound.
    ''' </summary>
    Public Function MinOnHold(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' This is the fullest form of the upper-only run. Only timeStamp is defaulted, and lower is
    ''' still forced to 0.
    ''' </summary>
    Public Function MinOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinOnHold(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinOnHold(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinOnHold(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' MinOnHold(agentA, 30) binds here with upper 30, while MinOnHold(agentA, ct) binds to the
    ''' no-bound (Struct_Agent, ConversationType) overload. The type of the second argument decides
    ''' which one runs.
    ''' </summary>
    Public Function MinOnHold(agent As Struct_Agent, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' If ConversationType converts to Integer, both arguments could fit the (lower, upper)
    ''' overload below. VB still prefers this one for a ConversationType first argument because that
    ''' match needs no conversion.
    ''' </summary>
    Public Function MinOnHold(conversationType As ConversationType, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(skill As Struct_Skill, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinOnHold(language As Struct_Language, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' The third run starts here, and every overload in it passes both bounds through unchanged.
    ''' For example, MinOnHold(10, 20) forwards lower 10 and upper 20, while MinOnHold(10) alone
    ''' goes to the upper-only overload and means upper 10. Neither run reorders or checks the two
    ''' values.
    ''' </summary>
    Public Function MinOnHold(lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' With a timestamp, MinOnHold(ts, 0, 60) forwards (ts, Nothing, ConversationType.Undefined,
    ''' Nothing, Nothing, 0, 60), which matches the upper-only MinOnHold(ts, 60).
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Passing 0 as lower here gives the same forwarded arguments as the matching upper-only
    ''' overload (TimeStamp, Struct_Agent, ConversationType, Integer).
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Three filters and both bounds are given here, so only the conversation type gets a fixed
    ''' value, ConversationType.Undefined.
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' This overload forwards (ts, Nothing, ct, sk, lang, lower, upper): only the agent slot is
    ''' filled with Nothing.
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinOnHold(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The remaining overloads drop the TimeStamp and pass Nothing in its place while keeping the
    ''' caller's lower and upper.
    ''' </summary>
    Public Function MinOnHold(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinOnHold(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' This is the fullest form without a timestamp. It forwards every other argument as given, in
    ''' order.
    ''' </summary>
    Public Function MinOnHold(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinOnHold(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinOnHold(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinOnHold(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' This last overload sets the agent and timestamp to Nothing and the conversation type to
    ''' ConversationType.Undefined. It passes the skill, language and both bounds through unchanged.
    ''' </summary>
    Public Function MinOnHold(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Me.MinOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

End Class
