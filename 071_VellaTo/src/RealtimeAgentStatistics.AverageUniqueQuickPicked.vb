' Provides a family of AverageUniqueQuickPicked overloads on RealtimeAgentStatistics. Each fills
' in the filters a caller leaves out and forwards to the seven-argument form, which takes time
' stamp, agent, conversation type, skill, language, lower and upper in that order. An omitted time
' stamp, agent, skill or language is passed as Nothing, and an omitted conversation type as
' ConversationType.Undefined. An omitted lower bound becomes 0 and an omitted upper bound becomes
' Integer.MaxValue. No overload keeps state or computes anything itself, so the Double returned is
' whatever the seven-argument form returns. The overloads fall into three runs: first with no
' bounds, then with only an upper bound, then with both lower and upper.
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Time stamp with conversation type and language, no bounds. Agent and skill go through as
    ''' Nothing, and the range is widened to 0 through Integer.MaxValue. Calling (timeStamp,
    ''' conversationType, language, 0, Integer.MaxValue) forwards exactly the same seven arguments.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill takes the place of conversation type here, so ConversationType.Undefined fills that
    ''' slot. A call (ts, skill, lang) forwards (ts, Nothing, Undefined, skill, lang, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The agent-first overloads start here, and each forwards Nothing as the time stamp. Without
    ''' bounds the call is identical to passing 0 and Integer.MaxValue to the matching agent
    ''' overload in the two-bound run.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and skill only; conversation type is forwarded as Undefined, and language is forwarded
    ''' as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and language only; the skill slot between them is forwarded as Nothing and
    ''' conversation type as Undefined.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Three filters with conversation type omitted. Because Undefined is forwarded, calling the
    ''' four-filter agent overload with ConversationType.Undefined produces the same forwarded
    ''' arguments.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill. Language is the only filter forwarded as Nothing apart
    ''' from the time stamp.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The widest filter without time stamp or bounds: every slot except the time stamp and the two
    ''' bounds comes from the caller.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads without an agent begin here. Both the time stamp and the agent go through as
    ''' Nothing, ahead of the caller's conversation type.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language together. Only the first two forwarded arguments are
    ''' defaulted, apart from the bounds.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Neither agent nor conversation type is given, so the forwarded call starts Nothing, Nothing,
    ''' Undefined before skill and language.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The single-filter forms begin here. Each passes exactly one caller value and defaults the
    ''' other six slots.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A ConversationType argument binds to this overload. A plain Integer argument binds to the
    ''' upper-bound overload that follows, because an Integer matches that parameter exactly.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal conversationType As ConversationType) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill alone is forwarded in the fourth position; everything else is at its default.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal skill As Struct_Skill) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language alone is forwarded in the fifth position, and the bounds are 0 and
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The upper-bound overloads start here, and every one of them forwards 0 as lower. A call (10)
    ''' forwards a range of 0 to 10 with every filter defaulted. A lower bound above 0 needs one of
    ''' the two-bound overloads.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp with an upper bound only. For example, (ts, 50) forwards (ts, Nothing, Undefined,
    ''' Nothing, Nothing, 0, 50).
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent with an upper bound. Conversation type is forwarded as Undefined, and
    ''' skill and language as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The conversation type is forwarded in the third slot with the agent as Nothing. An upper of
    ''' Integer.MaxValue yields the same call as the two-bound form with 0 and Integer.MaxValue.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language with an upper bound. The agent and skill slots between them are
    ''' forwarded as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The time stamp overloads with two filters keep the forwarded order (time stamp, agent,
    ''' conversation type, skill, language), even though callers omit some of them. Only the skipped
    ''' slots change.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type is the one filter omitted, hence Undefined in the third forwarded
    ''' position, with lower fixed at 0.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill with an upper bound. Language is the only
    ''' filter forwarded as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill with an upper bound. The agent and language are
    ''' forwarded as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language with an upper bound. Agent and conversation type take their
    ''' defaults of Nothing and Undefined.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The agent overloads with an upper bound and no time stamp begin here. Each forwards Nothing
    ''' as the time stamp and 0 as lower.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with an upper bound. Conversation type is forwarded as Undefined.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp, plus an upper bound; lower stays at 0.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The overloads with neither time stamp nor agent and with an upper bound begin here. Both
    ''' leading slots are forwarded as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with an upper bound. The first three forwarded arguments are Nothing,
    ''' Nothing and Undefined.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' An agent with upper 0 forwards the range 0 to 0, not an unbounded one. Only Integer.MaxValue
    ''' reproduces the unbounded single-agent overload.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A ConversationType followed by an Integer binds here. Two Integers bind to the
    ''' lower-and-upper overload instead.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language with an upper bound. This is the last of the single-bound forms.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The two-bound overloads start here. With two Integer arguments this one is chosen, so (5,
    ''' 20) forwards lower 5 and upper 20 with no filters. A single Integer reaches the upper-only
    ''' form and fixes lower at 0. Both values are forwarded unchanged.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' For example, (ts, 0, 100) forwards the same arguments as the upper-only (ts, 100) overload,
    ''' because that one fills lower with 0.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent with both bounds. Conversation type is forwarded as Undefined, and
    ''' skill and language as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and conversation type with both bounds. Agent, skill and language are all
    ''' forwarded as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language with both bounds. Agent and skill are forwarded as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type with both bounds. Skill and language are forwarded
    ''' as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and language with both bounds. Conversation type alone is
    ''' defaulted, to Undefined.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill with both bounds. Only language is forwarded
    ''' as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type, skill and language with both bounds. Only the agent is
    ''' forwarded as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language with both bounds. Agent and conversation type take their
    ''' defaults.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The agent overloads with both bounds start here, each forwarding Nothing as the time stamp.
    ''' A call (agent, ct, 0, Integer.MaxValue) yields the same forwarded call as the bound-less
    ''' (agent, ct) overload.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with both bounds. Conversation type is forwarded as Undefined.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The full filter set except the time stamp, with both bounds given. Only the first forwarded
    ''' argument is defaulted.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads with neither time stamp nor agent and with both bounds begin here.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageUniqueQuickPicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language with both bounds. Only time stamp and agent are
    ''' forwarded as Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with both bounds. Undefined is forwarded for conversation type, as in
    ''' every overload here that lacks that parameter.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent with both bounds. For example, (agent, 1, 3) forwards (Nothing, agent, Undefined,
    ''' Nothing, Nothing, 1, 3).
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type with both bounds. Time stamp, agent, skill and language are all forwarded
    ''' as Nothing, so (ct, 0, 5) and the upper-only (ct, 5) forward identical arguments.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

End Class
