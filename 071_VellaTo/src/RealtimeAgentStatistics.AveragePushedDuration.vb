' Gives callers many shorter ways to call AveragePushedDuration. Each overload fills in the
' filters and bounds the caller left out, then forwards to the seven-argument overload. That
' overload takes time stamp, agent, conversation type, skill, language, lower bound and upper
' bound, in that order. An omitted time stamp, agent, skill or language is passed as Nothing. An
' omitted conversation type is passed as ConversationType.Undefined, an omitted lower bound as 0,
' and an omitted upper bound as Integer.MaxValue. None of these overloads holds state or computes
' anything itself, so the returned TimeSpan and the meaning of every slot come from that one
' target.
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Imports wellevex.Database

Partial Public Class RealtimeAgentStatistics

#Region "AveragePushed"
    ''' <summary>
    ''' This first run of overloads takes no bounds, so each forwards lower 0 and upper
    ''' Integer.MaxValue, the widest Integer range, beside whatever filters it was given. This one
    ''' keeps time stamp, conversation type and language and passes Nothing into the agent and skill
    ''' slots.
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill goes to the fourth slot and language to the fifth. With no conversation type given,
    ''' ConversationType.Undefined fills the third slot. Because Nothing converts to any parameter
    ''' type, a Nothing put in the wrong slot still compiles, so the slot order must be checked by
    ''' eye when editing these calls.
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here on, the agent-led overloads in this unbounded run pass Nothing as the time stamp.
    ''' In this file, agent and time stamp appear together only in signatures that also take bounds,
    ''' such as (timeStamp, agent, upper).
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' (agent, skill) and (agent, language) differ only in the type of their second parameter. The
    ''' compiler chooses between them by that static type, and each puts its value into a different
    ''' slot of the forwarded call: fourth for skill, fifth for language.
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the language slot and the agent slot carry caller values. Conversation type falls back
    ''' to Undefined and skill to Nothing.
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As TimeSpan

        Return AveragePushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language are both kept, in the same relative order as the seven-argument
    ''' signature, so the two filters combine in one forwarded call.
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return AveragePushedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Calling this with ConversationType.Undefined forwards exactly the same arguments as (agent,
    ''' skill). An explicit Undefined therefore cannot be told apart from leaving the type out.
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan

        Return AveragePushedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Same shape as the overload above, with language in the fifth slot in place of skill in the
    ''' fourth.
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan

        Return AveragePushedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The widest unbounded agent form. Every filter except the time stamp is passed through, and
    ''' the bounds are 0 and Integer.MaxValue.
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads led by conversation type pass Nothing for both time stamp and agent and keep the
    ''' remaining filters as given.
    ''' </summary>
    Function AveragePushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Function AveragePushedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language are forwarded together. Only the time stamp and agent
    ''' slots are left at Nothing.
    ''' </summary>
    Function AveragePushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With neither type nor agent given, this forwards (Nothing, Nothing, Undefined, skill,
    ''' language, 0, Integer.MaxValue).
    ''' </summary>
    Function AveragePushedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As TimeSpan

        Return AveragePushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter forms leave the other four filters at their omitted values. For example,
    ''' (agent) becomes (Nothing, agent, Undefined, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Passing ConversationType.Undefined here forwards the same seven arguments as the (upper) and
    ''' (lower, upper) forms would with the full Integer range, so no filter at all is applied from
    ''' this side.
    ''' </summary>
    Function AveragePushedDuration(ByVal conversationType As ConversationType) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Function AveragePushedDuration(ByVal skill As Struct_Skill) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The last unbounded single-filter form. Language is the only value passed through.
    ''' </summary>
    Function AveragePushedDuration(ByVal language As Struct_Language) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' A lone Integer is read as the upper bound, not the lower one. AveragePushedDuration(5)
    ''' forwards lower 0 and upper 5 with every filter omitted. A caller who means a minimum would
    ''' instead be capping the range.
    ''' </summary>
    Function AveragePushedDuration(ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This second run takes only an upper bound. Its overloads keep lower at 0 and otherwise
    ''' repeat the filter combinations above, now with a time stamp allowed. For example, (ts, 20)
    ''' forwards (ts, Nothing, Undefined, Nothing, Nothing, 0, 20).
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent travel together here. Conversation type defaults to Undefined, and
    ''' skill and language default to Nothing.
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The Integer is matched by its position at the end of the list. The conversation type here
    ''' goes into the third slot, never into a bound.
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and type are kept. Skill and language are left at Nothing, and the upper
    ''' bound is the caller's.
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language are given in the same order as their forwarded slots, fourth then fifth.
    ''' Only the conversation type falls back to Undefined.
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Four of the five filters are passed through. Only language is left at Nothing.
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' These time-stamp-led forms without an agent pass Nothing into the second slot. For example,
    ''' (ts, type, skill, 50) becomes (ts, Nothing, type, skill, Nothing, 0, 50).
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Without a conversation type, Undefined is forwarded, as in every overload that omits it.
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent-led forms with an upper bound still pass Nothing as the time stamp, matching the
    ''' unbounded agent run.
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This forwards (Nothing, agent, Undefined, skill, language, 0, upper).
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The widest upper-only agent form. Each filter but the time stamp is kept.
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type-led forms with an upper bound leave time stamp and agent at Nothing.
    ''' </summary>
    Function AveragePushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with an upper bound, with no type, agent or time stamp.
    ''' </summary>
    Function AveragePushedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' For example, (agent, 10) forwards (Nothing, agent, Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Both parameters may look numeric at a call site. The compiler picks this overload only when
    ''' the first argument's static type is ConversationType.
    ''' </summary>
    Function AveragePushedDuration(ByVal conversationType As ConversationType, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Function AveragePushedDuration(ByVal skill As Struct_Skill, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The last upper-only form. Only language is kept as a filter.
    ''' </summary>
    Function AveragePushedDuration(ByVal language As Struct_Language, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Two Integers are taken as lower then upper and passed through as given, without reordering.
    ''' (5, 10) forwards lower 5 and upper 10 with no filters, and (10, 5) arrives as lower 10 and
    ''' upper 5.
    ''' </summary>
    Function AveragePushedDuration(ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This third run takes both bounds and forwards them unchanged beside the chosen filters. For
    ''' example, (ts, 3, 7) becomes (ts, Nothing, Undefined, Nothing, Nothing, 3, 7).
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The trailing pair is always lower then upper, so (ts, agent, 0, 30) behaves the same as the
    ''' upper-only (ts, agent, 30).
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and type are kept with both bounds. Skill and language go through as
    ''' Nothing.
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Six parameters: only the conversation type is filled in, with Undefined.
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All filters but language are kept. Language is passed as Nothing in the fifth slot.
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time-stamp-led forms with both bounds and no agent put Nothing into the second slot.
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Forwards (ts, Nothing, Undefined, skill, language, lower, upper).
    ''' </summary>
    Function AveragePushedDuration(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent-led forms with both bounds pass Nothing as the time stamp, as in the other two runs.
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language together with an agent and both bounds. The type defaults to Undefined.
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The widest bounded agent form. Only the time stamp slot is left at Nothing.
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type-led forms with both bounds leave time stamp and agent at Nothing.
    ''' </summary>
    Function AveragePushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Function AveragePushedDuration(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with both bounds and no type, agent or time stamp.
    ''' </summary>
    Function AveragePushedDuration(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' For example, (agent, 2, 8) forwards (Nothing, agent, Undefined, Nothing, Nothing, 2, 8).
    ''' </summary>
    Function AveragePushedDuration(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Passing ConversationType.Undefined here forwards the same arguments as (lower, upper) alone.
    ''' </summary>
    Function AveragePushedDuration(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The last overload in this region. Skill is the only filter, and both bounds are passed as
    ''' given.
    ''' </summary>
    Function AveragePushedDuration(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As TimeSpan
        Return AveragePushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
#End Region

End Class
