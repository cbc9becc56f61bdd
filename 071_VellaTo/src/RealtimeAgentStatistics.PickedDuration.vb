' Exposes the PickedDuration query of RealtimeAgentStatistics with many combinations of filters:
' time stamp, agent, conversation type, skill, language and an integer lower/upper pair. Every
' overload returns the TimeSpan from one seven-parameter PickedDuration call, after filling in the
' slots its caller left out; no state is read or changed here. An omitted time stamp, agent, skill
' or language becomes Nothing, an omitted conversation type becomes ConversationType.Undefined, an
' omitted lower becomes 0 and an omitted upper becomes Integer.MaxValue. The forwarded order is
' always timeStamp, agent, conversationType, skill, language, lower, upper, and the public
' parameter lists keep that same relative order.
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region "Properties: Picked Related"

    ''' <summary>
    ''' Unbounded form: lower is fixed at 0 and upper at Integer.MaxValue (2147483647), so callers
    ''' that give no range get the widest one an Integer upper can express from zero. Only language
    ''' is left empty here, so (ts, a, t, s) forwards as (ts, a, t, s, Nothing, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return PickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Mirrors the previous overload with skill and language swapped: skill becomes Nothing and the
    ''' language goes into the fifth slot, so the forwarded slot order stays fixed whichever filter
    ''' the caller supplies.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return PickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent is the empty slot here. Nothing converts to the default value of the parameter's type,
    ''' so if Struct_Agent is a Structure the callee receives a default instance rather than a null
    ''' reference.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Fills every filter except agent; (ts, t, s, l) forwards as (ts, Nothing, t, s, l, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and language only; agent and skill both default to Nothing.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no conversation type parameter, ConversationType.Undefined fills its slot, the one
    ''' value used in this file whenever the caller gives no conversation type.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The unbounded overloads from here on take no time stamp, so Nothing always goes into the
    ''' first slot. Here skill and language are empty as well.
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return PickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and skill with the conversation type left as Undefined; (a, s) forwards as (Nothing,
    ''' a, Undefined, s, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return PickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function PickedDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return PickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language are all set, while the time stamp stays Nothing and the
    ''' conversation type Undefined.
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill; only language, the time stamp and the range are
    ''' defaulted.
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return PickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function PickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return PickedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Most specific unbounded overload without a time stamp: only the first slot and the range
    ''' take defaults.
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PickedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Without an agent the second slot is Nothing; (t, s) forwards as (Nothing, Nothing, t, s,
    ''' Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function PickedDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return PickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function PickedDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return PickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language; time stamp and agent both Nothing.
    ''' </summary>
    Public Function PickedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PickedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only skill and language are given, so both leading slots are Nothing and the conversation
    ''' type is Undefined.
    ''' </summary>
    Public Function PickedDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The single-filter overloads from here to the one taking a language each set one slot and
    ''' default the other four; (a) forwards as (Nothing, a, Undefined, Nothing, Nothing, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent) As TimeSpan
        Return PickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the conversation type reaches the callee; every Struct_ filter and the time stamp are
    ''' Nothing.
    ''' </summary>
    Public Function PickedDuration(conversationType As ConversationType) As TimeSpan
        Return PickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function PickedDuration(skill As Struct_Skill) As TimeSpan
        Return PickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language alone; the callee receives Undefined for the conversation type and Nothing in the
    ''' other filter slots.
    ''' </summary>
    Public Function PickedDuration(language As Struct_Language) As TimeSpan
        Return PickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Upper-bounded forms start here: lower stays 0 and the caller's upper is passed on as given.
    ''' With no filters, (600) forwards as (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 600).
    ''' </summary>
    Public Function PickedDuration(upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A single integer after the time stamp is read as the upper bound, not the lower one; (ts,
    ''' 600) forwards as (ts, Nothing, Undefined, Nothing, Nothing, 0, 600). The overload with two
    ''' integers sets both bounds.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent with an upper bound; conversation type is Undefined and skill and
    ''' language are Nothing.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill is the only filter besides the time stamp, so agent and language are Nothing and lower
    ''' is 0.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type with an upper bound; the two Struct_ slots after
    ''' them stay Nothing.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and language with an upper bound; conversation type is the only
    ''' defaulted filter.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Same filters as the first unbounded overload, but the caller's upper replaces
    ''' Integer.MaxValue; (ts, a, t, s, 300) forwards as (ts, a, t, s, Nothing, 0, 300).
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter except agent, with an upper bound; the agent slot is Nothing.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language with an upper bound; agent is Nothing and conversation type
    ''' Undefined.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The upper-bounded overloads from here on take no time stamp, so Nothing is always forwarded
    ''' first.
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function PickedDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function PickedDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with an upper bound; (a, s, l, 120) forwards as (Nothing, a,
    ''' Undefined, s, l, 0, 120).
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function PickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function PickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp, bounded above by the caller's value.
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function PickedDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function PickedDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language with an upper bound; time stamp and agent are Nothing.
    ''' </summary>
    Public Function PickedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function PickedDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent with an upper bound only; lower is 0 and every other filter is defaulted.
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function PickedDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill with an upper bound; (s, 45) forwards as (Nothing, Nothing, Undefined, s, Nothing, 0,
    ''' 45).
    ''' </summary>
    Public Function PickedDuration(skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function PickedDuration(language As Struct_Language, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here to the end the caller supplies both bounds. With no filters, (60, 600) forwards as
    ''' (Nothing, Nothing, Undefined, Nothing, Nothing, 60, 600). The two values are neither
    ''' compared nor reordered here, so (600, 60) reaches the callee as given.
    ''' </summary>
    Public Function PickedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp with an explicit range; agent, skill and language are Nothing and conversation
    ''' type is Undefined.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill with both bounds; (ts, s, 10, 20) forwards as (ts, Nothing, Undefined,
    ''' s, Nothing, 10, 20).
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type with both bounds; skill and language are Nothing.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The widest explicit-range form that has a time stamp and no conversation type: only the
    ''' conversation type defaults, to Undefined.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill with both bounds; only language is Nothing.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except agent, with an explicit range.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function PickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language with both bounds; agent is Nothing and conversation type
    ''' Undefined.
    ''' </summary>
    Public Function PickedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The explicit-range overloads from here on take no time stamp, so Nothing is always forwarded
    ''' first.
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function PickedDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function PickedDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with both bounds; conversation type is Undefined.
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function PickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function PickedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The most specific explicit-range overload without a time stamp: only the first slot
    ''' defaults.
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function PickedDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function PickedDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language with both bounds; time stamp and agent are Nothing.
    ''' </summary>
    Public Function PickedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with both bounds; both leading slots are Nothing and conversation type is
    ''' Undefined.
    ''' </summary>
    Public Function PickedDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent with a caller-chosen range; (a, 30, 90) forwards as (Nothing, a, Undefined, Nothing,
    ''' Nothing, 30, 90).
    ''' </summary>
    Public Function PickedDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return PickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

#End Region

End Class
