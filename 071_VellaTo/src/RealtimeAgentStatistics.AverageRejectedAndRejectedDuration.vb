' Gives AverageRejected and RejectedDuration many shorter signatures, each of which fills in what
' the caller leaves out and calls the seven-argument form of the same method with arguments in the
' order timeStamp, agent, conversationType, skill, language, lower, upper. An argument the caller
' does not pass is sent as Nothing, except conversationType, which is sent as
' ConversationType.Undefined, and lower, which is sent as 0. Every AverageRejected form takes an
' upper bound from the caller, while RejectedDuration forms without one send Integer.MaxValue.
' Nothing here reads or writes state, so the forms can be called in any order. Any change to the
' seven-argument parameter order has to be carried into every call in this file.
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Average Rejected"
    ''' <summary>
    ''' Forms from here up to the one taking only lower and upper accept just an upper bound, and
    ''' they send lower as 0 and timeStamp as Nothing. For example, AverageRejected(agent, skill,
    ''' language, 30) becomes AverageRejected(Nothing, agent, ConversationType.Undefined, skill,
    ''' language, 0, 30), so the unsupplied conversation type arrives as Undefined rather than
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AverageRejected(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The caller lists agent and conversationType first, but they are placed second and third in
    ''' the forwarded call, after the empty timeStamp. A conversation type given by the caller,
    ''' Undefined included, is passed on unchanged.
    ''' </summary>
    Public Overloads Function AverageRejected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This form has the same shape as the skill form above it. The compiler chooses between the
    ''' two by the declared type of the third argument, and here the language goes to fifth position
    ''' while skill stays Nothing.
    ''' </summary>
    Public Overloads Function AverageRejected(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Public Overloads Function AverageRejected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Without an agent, both timeStamp and agent are sent as Nothing. For example,
    ''' AverageRejected(conversationType, skill, 10) forwards (Nothing, Nothing, conversationType,
    ''' skill, Nothing, 0, 10).
    ''' </summary>
    Public Overloads Function AverageRejected(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageRejected(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Overloads Function AverageRejected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language are passed without a conversation type, so the third argument falls back
    ''' to ConversationType.Undefined. This is the same call the conversation-type form just above
    ''' makes when it is handed Undefined.
    ''' </summary>
    Public Overloads Function AverageRejected(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function


    ''' <summary>
    ''' The two-argument forms from here to the lower-and-upper form differ only in the type of
    ''' their first argument. The compiler therefore chooses among agent, conversation type, skill,
    ''' language and the Integer lower bound by that type alone.
    ''' </summary>
    Public Overloads Function AverageRejected(agent As Struct_Agent, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageRejected(conversationType As ConversationType, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageRejected(skill As Struct_Skill, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageRejected(language As Struct_Language, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the only AverageRejected form that sends all five selectors empty. With lower 5 and
    ''' upper 20 it forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 5, 20), and both bounds
    ''' are passed exactly as given, with nothing here comparing or reordering them.
    ''' </summary>
    Public Overloads Function AverageRejected(lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Forms from here through the timeStamp-skill-language form all take a timeStamp and both
    ''' bounds. The timeStamp always goes first and the bounds always go last, in the caller's
    ''' order.
    ''' </summary>
    Public Overloads Function AverageRejected(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This form, and the conversation type, skill and language forms just below it, share the
    ''' shape timeStamp, one selector, lower, upper. The declared type of the second argument picks
    ''' the overload and decides which of positions two to five receives it.
    ''' </summary>
    Public Overloads Function AverageRejected(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageRejected(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageRejected(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageRejected(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and conversation type are forwarded together while skill and language stay Nothing.
    ''' For example, (ts, agent, type, 0, 10) becomes (ts, agent, type, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Overloads Function AverageRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageRejected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language are passed without a conversation type. For example, AverageRejected(ts,
    ''' agent, skill, language, 0, 60) forwards (ts, agent, Undefined, skill, language, 0, 60).
    ''' </summary>
    Public Overloads Function AverageRejected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Overloads Function AverageRejected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The agent, type and skill are kept in their own slots while language goes as Nothing. The
    ''' language variant just below has the same argument count and is told apart only by the type
    ''' of the fourth argument.
    ''' </summary>
    Public Overloads Function AverageRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageRejected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    Public Overloads Function AverageRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This is the fullest timeStamp form that has no agent, so every slot except the second is
    ''' filled from the caller.
    ''' </summary>
    Public Overloads Function AverageRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageRejected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Overloads Function AverageRejected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Forms from here to the end of the region take both bounds but no timeStamp, which is always
    ''' sent as Nothing. Any argument the caller omits is filled the same way as in the earlier
    ''' groups.
    ''' </summary>
    Public Overloads Function AverageRejected(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageRejected(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageRejected(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Overloads Function AverageRejected(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageRejected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageRejected(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' This is the only form in this group that passes all four selectors through. For example,
    ''' (agent, type, skill, language, 1, 3) forwards (Nothing, agent, type, skill, language, 1, 3).
    ''' </summary>
    Public Overloads Function AverageRejected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageRejected(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageRejected(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Overloads Function AverageRejected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageRejected(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The forms (agent, lower, upper) and (timeStamp, lower, upper) have the same shape, and the
    ''' declared type of the first argument chooses between them. This one sends timeStamp as
    ''' Nothing and the agent second.
    ''' </summary>
    Public Overloads Function AverageRejected(agent As Struct_Agent, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A conversation type with explicit bounds leaves agent, skill and language empty. For
    ''' example, (type, 2, 8) forwards (Nothing, Nothing, type, Nothing, Nothing, 2, 8).
    ''' </summary>
    Public Overloads Function AverageRejected(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageRejected(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageRejected(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
#End Region

#Region "Rejected Duration"

    ''' <summary>
    ''' Forms without a bound send lower 0 and upper Integer.MaxValue (2,147,483,647), the widest
    ''' range that starts at zero and fits in an Integer. This form also sends every selector empty.
    ''' </summary>
    Public Function RejectedDuration() As TimeSpan
        Return RejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Forms from here through the timeStamp-skill-language form all lead with a timeStamp and keep
    ''' the fixed range of 0 to Integer.MaxValue. Only the selectors the caller names are filled in.
    ''' </summary>
    Public Function RejectedDuration(timeStamp As TimeStamp) As TimeSpan
        Return RejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The second argument's declared type separates this form from the conversation type, skill
    ''' and language forms just below it, which also take a timeStamp and one other argument.
    ''' </summary>
    Public Function RejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return RejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function RejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return RejectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function RejectedDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
        Return RejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function RejectedDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
        Return RejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function RejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return RejectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function RejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return RejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language are given without a conversation type. For example, RejectedDuration(ts,
    ''' agent, skill, language) forwards (ts, agent, Undefined, skill, language, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function RejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return RejectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function RejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return RejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function RejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return RejectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function RejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return RejectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function RejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return RejectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This is the fullest timeStamp form here without an agent. Only the second slot is Nothing,
    ''' and the range stays fixed at 0 to Integer.MaxValue.
    ''' </summary>
    Public Function RejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return RejectedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function RejectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return RejectedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function RejectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return RejectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Forms from here through the language-only form take no timeStamp, so it is sent as Nothing.
    ''' They also keep the 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function RejectedDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return RejectedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function RejectedDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return RejectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function RejectedDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return RejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function RejectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return RejectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function RejectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return RejectedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function RejectedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return RejectedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every selector except timeStamp comes from the caller. For example, (agent, type, skill,
    ''' language) forwards (Nothing, agent, type, skill, language, 0, Integer.MaxValue).
    ''' </summary>
    Public Function RejectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return RejectedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function RejectedDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return RejectedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function RejectedDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return RejectedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function RejectedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return RejectedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function RejectedDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return RejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This form and the three single-argument forms after it are chosen by the argument's declared
    ''' type. Each one sends every other selector empty and keeps the full range.
    ''' </summary>
    Public Function RejectedDuration(agent As Struct_Agent) As TimeSpan
        Return RejectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function RejectedDuration(conversationType As ConversationType) As TimeSpan
        Return RejectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function RejectedDuration(skill As Struct_Skill) As TimeSpan
        Return RejectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function RejectedDuration(language As Struct_Language) As TimeSpan
        Return RejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The last three forms let the caller cap the range while lower stays 0. For example,
    ''' RejectedDuration(500) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 500). An
    ''' Integer argument selects this form rather than any single-selector form.
    ''' </summary>
    Public Function RejectedDuration(upper As Integer) As TimeSpan
        Return RejectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This form and RejectedDuration(timeStamp, agent) both have two arguments. The Integer type
    ''' of the second one routes the call here, and the value goes to the seventh position.
    ''' </summary>
    Public Function RejectedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' For example, RejectedDuration(ts, agent, 100) forwards (ts, agent, Undefined, Nothing,
    ''' Nothing, 0, 100). The three-argument (timeStamp, agent, skill) and (timeStamp, agent,
    ''' language) forms are told apart from this one by the type of the third argument.
    ''' </summary>
    Public Function RejectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan
        Return RejectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

#End Region

End Class
