' Offers MinUniqueConnected under many overload signatures, each a one-line wrapper that forwards
' to the seven-argument form taking timeStamp, agent, conversationType, skill, language, lower and
' upper in that order. Every wrapper fills the criteria it does not take with fixed defaults:
' Nothing for timeStamp, agent, skill and language, ConversationType.Undefined for the
' conversation type, 0 for lower and Integer.MaxValue for upper. The wrappers hold no state and
' call nothing else, so the whole result comes from the seven-argument form. They fall into three
' groups: without bounds, with only upper, and with both lower and upper.
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics
    ''' <summary>
    ''' With no arguments every criterion takes its default, so this returns exactly what
    ''' MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0,
    ''' Integer.MaxValue) returns. Any wrapper below that is called with those same default values
    ''' yields the same result as this one.
    ''' </summary>
    Public Function MinUniqueConnected() As Integer
        Return MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Forwards only the time stamp, in first position. The compiler picks each overload here by
    ''' the static types of its arguments, so a literal Nothing argument can match several overloads
    ''' at once and make the call ambiguous. Pass a typed variable instead when a criterion should
    ''' stay empty.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The agent always goes to the second position of the seven-argument form, whatever its place
    ''' in the wrapper's own list. For example, MinUniqueConnected(ts, a) forwards (ts, a,
    ''' ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer
        Return MinUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The conversation type goes to the third position. Passing ConversationType.Undefined
    ''' explicitly forwards the same arguments as the one-argument time stamp overload, because
    ''' Undefined is also the value every wrapper fills in when the type is left out.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill lands in the fourth position. The forwarded list keeps one fixed order, so a wrapper
    ''' whose own parameters run in another order still has to place each value by its role.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Takes two criteria plus the conversation type. For example, (ts, a, ct) forwards (ts, a, ct,
    ''' Nothing, Nothing, 0, Integer.MaxValue), so skill and language stay unset.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
        Return MinUniqueConnected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
        Return MinUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Takes four criteria but not the conversation type, which is filled with
    ''' ConversationType.Undefined. A caller holding all five criteria calls the seven-argument form
    ''' directly, with 0 and Integer.MaxValue as the bounds.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return MinUniqueConnected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Without an agent, the second position becomes Nothing even when later criteria are given.
    ''' For example, (ts, ct, s) forwards (ts, Nothing, ct, s, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here on the wrappers take no time stamp, so Nothing goes to the first position;
    ''' otherwise they mirror the time-stamped ones above. For example, (a, ct) forwards (Nothing,
    ''' a, ct, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
        Return MinUniqueConnected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
        Return MinUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, skill and language pass through to positions two, four and five. The time stamp
    ''' becomes Nothing and the type becomes ConversationType.Undefined.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return MinUniqueConnected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return MinUniqueConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Each single-criterion wrapper forwards one value to its own position and defaults the other
    ''' four. Overloads with one parameter of different types can coexist because VB chooses among
    ''' them by the argument's declared type.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent) As Integer
        Return MinUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal conversationType As ConversationType) As Integer
        Return MinUniqueConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal skill As Struct_Skill) As Integer
        Return MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinUniqueConnected(ByVal language As Struct_Language) As Integer
        Return MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' First of the upper-only group: an Integer given alone binds as upper, never as lower, and
    ''' lower is fixed at 0. For example, MinUniqueConnected(10) forwards (Nothing, Nothing,
    ''' ConversationType.Undefined, Nothing, Nothing, 0, 10); passing Integer.MaxValue gives the
    ''' same call as the no-argument overload.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Upper is always the last parameter in these wrappers and goes through unchanged as the
    ''' seventh argument. Any range rules that apply to it are left to the seven-argument form.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Two criteria plus the type and upper. For example, (ts, a, ct, 20) forwards (ts, a, ct,
    ''' Nothing, Nothing, 0, 20).
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Four criteria plus upper, with the conversation type again ConversationType.Undefined. For
    ''' example, (ts, a, s, l, 7) forwards (ts, a, ConversationType.Undefined, s, l, 0, 7).
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Same as the bound-free (ts, ct, s) wrapper except that upper replaces Integer.MaxValue. So
    ''' (ts, ct, s, Integer.MaxValue) returns what (ts, ct, s) returns.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' The upper-only wrappers without a time stamp begin here. They place Nothing first and
    ''' otherwise mirror the time-stamped set above.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' With no time stamp or agent, the first two positions are Nothing, and only the type, skill
    ''' and upper pass through.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' A single criterion plus upper. For example, with an agent and 15 this forwards (Nothing,
    ''' agent, ConversationType.Undefined, Nothing, Nothing, 0, 15).
    ''' </summary>
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinUniqueConnected(ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Start of the lower-and-upper group: two Integers in a row bind as lower and then upper, and
    ''' both go unchanged to the sixth and seventh positions. For example, MinUniqueConnected(3, 8)
    ''' forwards (Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 3, 8). Passing 0
    ''' as lower gives the same call as MinUniqueConnected(8).
    ''' </summary>
    Public Function MinUniqueConnected(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only the type of the second argument separates this from the (timeStamp, agent, upper)
    ''' wrapper. An Integer there selects this lower-and-upper form, while a Struct_Agent selects
    ''' the agent form.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Adds lower to the (ts, a, ct, upper) form; with lower set to 0, both forward identical
    ''' arguments.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Every criterion except the conversation type, which is again ConversationType.Undefined,
    ''' plus both bounds. For example, (ts, a, s, l, 1, 4) forwards (ts, a,
    ''' ConversationType.Undefined, s, l, 1, 4).
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The largest time-stamped wrapper without an agent. For example, (ts, ct, s, l, 1, 6)
    ''' forwards (ts, Nothing, ct, s, l, 1, 6).
    ''' </summary>
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinUniqueConnected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The lower-and-upper wrappers without a time stamp start here and pass Nothing first.
    ''' </summary>
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Agent and language with both bounds. For example, (a, l, 2, 9) forwards (Nothing, a,
    ''' ConversationType.Undefined, Nothing, l, 2, 9).
    ''' </summary>
    Public Function MinUniqueConnected(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueConnected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
End Class
