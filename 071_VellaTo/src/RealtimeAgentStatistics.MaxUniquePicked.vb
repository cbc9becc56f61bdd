' Supplies a large set of MaxUniquePicked overloads on the partial RealtimeAgentStatistics class,
' each of which only forwards to the seven-argument MaxUniquePicked. That form takes a time stamp,
' agent, conversation type, skill, language, lower bound and upper bound, in that order. Any
' argument a caller leaves out is filled with a fixed placeholder: Nothing for the time stamp,
' agent, skill and language, ConversationType.Undefined for the conversation type, 0 for the lower
' bound and Integer.MaxValue for the upper bound. None of these overloads keeps state or computes
' anything, so each call returns exactly what the seven-argument call with those placeholders
' would return. The overloads form three families: no bounds, an upper bound only, and both a
' lower and an upper bound.
Imports System.Drawing
Imports System.Data.SqlClient
Imports wellevex.CoreLib
Imports wellevex.DataFlow
Imports wellevex.Utils.ReDim
Imports wellevex.CoreLib.TimeSpanOp
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics
#Region "MaxUniquePicked"
        ''' <summary>
        ''' The placeholders are passed as ordinary values. Explicitly passing Nothing,
        ''' ConversationType.Undefined, 0 or Integer.MaxValue to any overload therefore gives the
        ''' same result as leaving that argument out, because the seven-argument form receives
        ''' identical arguments either way.
        ''' </summary>
        Public Function MaxUniquePicked() As Integer
            Return MaxUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
        End Function
        ''' <summary>
        ''' In the time-stamp-first overloads, the time stamp always fills the first slot and every
        ''' other filter given keeps its own fixed slot. A caller can add one to three filters in
        ''' any supported combination without restating the placeholders for the rest.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer
            Return MaxUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
        End Function
        ''' <summary>
        ''' A given conversation type replaces ConversationType.Undefined in the third slot. Calling
        ''' this overload with ConversationType.Undefined therefore returns the same value as
        ''' MaxUniquePicked(timeStamp) with the same time stamp.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
        End Function
        ''' <summary>
        ''' This overload and the next differ only in the static type of their second parameter,
        ''' skill versus language. A literal Nothing in that position can match several overloads at
        ''' once and may leave the compiler unable to choose, so pass a typed variable when a filter
        ''' is meant to be empty.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
            Return MaxUniquePicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
            Return MaxUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
        End Function
        ''' <summary>
        ''' Conversation type is absent from this parameter list, so the third slot is set to
        ''' Undefined while skill and language keep slots four and five. The callee therefore sees
        ''' the same order whatever order the overload's own parameters are written in.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
        End Function
        ''' <summary>
        ''' Skill goes to slot four and language stays Nothing. This is why the similar overload
        ''' below, which takes a language, passes Nothing before the language rather than after it.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
            Return MaxUniquePicked(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
        End Function
        ''' <summary>
        ''' Without an agent, the second slot stays Nothing even though the conversation type is the
        ''' second argument the caller writes; slot positions never follow the caller's argument
        ''' order.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
        End Function

        ''' <summary>
        ''' The agent-first overloads leave the time stamp as Nothing in the first slot.
        ''' MaxUniquePicked(agent, conversationType) gives the same result as the (timeStamp, agent,
        ''' conversationType) overload called with a time stamp variable holding Nothing.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
            Return MaxUniquePicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
            Return MaxUniquePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
        End Function
        ''' <summary>
        ''' Agent, skill and language are forwarded unchanged while the conversation type stays
        ''' Undefined. Only the static types of the three arguments separate this overload from its
        ''' neighbours.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
            Return MaxUniquePicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
        End Function
        ''' <summary>
        ''' All four non-time filters are forwarded here, so this call differs from the
        ''' seven-argument form only in the Nothing time stamp and the default 0 to Integer.MaxValue
        ''' bounds.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
        End Function

        ''' <summary>
        ''' The overloads starting with a conversation type leave both the time stamp and the agent
        ''' as Nothing. The conversation type still goes into the third slot, not the first.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
            Return MaxUniquePicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
        End Function

        ''' <summary>
        ''' Only skill and language are set here. The first three slots carry their placeholders, so
        ''' passing ConversationType.Undefined elsewhere is equivalent to this call.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
        End Function

        ''' <summary>
        ''' In the single-filter overloads, MaxUniquePicked(agent),
        ''' MaxUniquePicked(conversationType), MaxUniquePicked(skill) and MaxUniquePicked(language)
        ''' are told apart only by argument type. Every slot except the one matching that type keeps
        ''' its placeholder.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent) As Integer
            Return MaxUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
        End Function
        ''' <summary>
        ''' Both this overload and MaxUniquePicked(upper) take one argument. The declared type of
        ''' the argument decides which one runs, so an Integer variable reaches the upper-bound
        ''' overload and sets no conversation type.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal conversationType As ConversationType) As Integer
            Return MaxUniquePicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal skill As Struct_Skill) As Integer
            Return MaxUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
        End Function
        Public Function MaxUniquePicked(ByVal language As Struct_Language) As Integer
            Return MaxUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
        End Function
        ''' <summary>
        ''' The upper-bound family starts here. A single Integer is taken as the upper bound while
        ''' the lower bound stays 0. For example, MaxUniquePicked(5) forwards lower 0 and upper 5,
        ''' the same arguments as MaxUniquePicked(0, 5).
        ''' </summary>
        Public Function MaxUniquePicked(ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
        End Function
        ''' <summary>
        ''' Each overload in this family mirrors a no-bound overload with the same filters and only
        ''' replaces Integer.MaxValue with the caller's upper. For example, MaxUniquePicked(ts,
        ''' Integer.MaxValue) returns the same as MaxUniquePicked(ts).
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
        End Function
        ''' <summary>
        ''' The upper parameter is declared without ByVal here and in the overload taking an agent
        ''' and conversation type. Visual Basic passes parameters by value by default, so both
        ''' behave like the ByVal upper in their neighbours.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
        End Function
        ''' <summary>
        ''' The agent and skill fill slots two and four, and the upper goes last. The lower bound is
        ''' forced to 0 because no overload in this family accepts one.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
        End Function
        ''' <summary>
        ''' The conversation type is the only filter fixed to Undefined in this five-argument
        ''' overload. Lower is fixed to 0, so the call differs from the seven-argument form in just
        ''' those two slots.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, conversationType, Nothing, language, 0, upper)
        End Function
        ''' <summary>
        ''' The agent stays Nothing while the conversation type and skill are forwarded. Swapping in
        ''' a language-typed argument selects the later overload instead, which leaves the skill as
        ''' Nothing.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, conversationType, skill, language, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
        End Function

        ''' <summary>
        ''' The agent-first upper-bound overloads follow one pattern: Nothing for the time stamp,
        ''' the agent in slot two, the given filters in their own slots, and upper last with lower
        ''' 0.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, agent, conversationType, skill, Nothing, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, agent, conversationType, Nothing, language, 0, upper)
        End Function
        ''' <summary>
        ''' This is the widest overload of the upper-bound family: every filter except the time
        ''' stamp, plus an upper bound, with lower forced to 0.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, agent, conversationType, skill, language, 0, upper)
        End Function

        ''' <summary>
        ''' The conversation-type-first upper-bound overloads leave the time stamp and agent as
        ''' Nothing. MaxUniquePicked(conversationType, skill, 10) thus forwards Nothing, Nothing,
        ''' the type, the skill, Nothing, 0 and 10.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, Nothing, conversationType, skill, language, 0, upper)
        End Function

        ''' <summary>
        ''' Only skill, language and upper are forwarded. The conversation type stays Undefined and
        ''' the lower bound stays 0.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
        End Function

        ''' <summary>
        ''' A trailing Integer changes meaning with the argument count. MaxUniquePicked(agent, 10)
        ''' sets upper to 10 with lower 0, while MaxUniquePicked(3, 10) sets lower 3 and upper 10
        ''' with no agent.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
        End Function
        ''' <summary>
        ''' The conversation type and the upper bound are both simple values. Keep the enum-typed
        ''' argument first, because this overload is matched by parameter type and position
        ''' together.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
        End Function
        Public Function MaxUniquePicked(ByVal language As Struct_Language, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
        End Function
        ''' <summary>
        ''' The lower-and-upper family starts here. The two Integers are forwarded as lower and
        ''' upper in the same order, so MaxUniquePicked(2, 5) passes lower 2 and upper 5 with every
        ''' filter at its placeholder. Both are plain Integers, so a call site that swaps them still
        ''' compiles and simply passes the bounds reversed.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
        End Function
        ''' <summary>
        ''' With a time stamp and two Integers, the first Integer is lower and the second upper.
        ''' MaxUniquePicked(ts, 0, Integer.MaxValue) returns the same as MaxUniquePicked(ts).
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
        End Function
        ''' <summary>
        ''' The argument count separates this overload from the (timeStamp, agent, upper) one. Two
        ''' trailing Integers set both bounds, while one trailing Integer sets only upper and leaves
        ''' lower at 0.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
        End Function
        ''' <summary>
        ''' The conversation type again takes the third slot. MaxUniquePicked(ts,
        ''' ConversationType.Undefined, 1, 9) therefore forwards the same arguments as
        ''' MaxUniquePicked(ts, 1, 9).
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
        End Function
        ''' <summary>
        ''' The agent and conversation type are forwarded with both bounds, while skill and language
        ''' stay Nothing in slots four and five.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
        End Function
        ''' <summary>
        ''' Conversation type is the only filter left at Undefined here. This six-argument call
        ''' therefore differs from the seven-argument form only in that slot.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
        End Function
        ''' <summary>
        ''' The language is the only filter not taken, so slot five stays Nothing while both bounds
        ''' pass straight through.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, agent, conversationType, Nothing, language, lower, upper)
        End Function
        ''' <summary>
        ''' Without an agent, slot two stays Nothing. The skill still lands in slot four, after the
        ''' conversation type, whatever position the caller gave it.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)
        End Function
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
        End Function
        ''' <summary>
        ''' Time stamp, skill and language are forwarded with both bounds. The agent stays Nothing
        ''' and the conversation type stays Undefined.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
        End Function
        ''' <summary>
        ''' The agent-first lower-and-upper overloads put Nothing in the time stamp slot and forward
        ''' the caller's lower and upper unchanged as the last two arguments.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
        End Function
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
        End Function
        ''' <summary>
        ''' The agent and language are forwarded with both bounds. The time stamp and skill stay
        ''' Nothing and the conversation type stays Undefined, so this matches the time-stamp
        ''' overload with the same filters when its time stamp is Nothing.
        ''' </summary>
        Public Function MaxUniquePicked(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
            Return MaxUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
        End Function
#End Region
End Class
