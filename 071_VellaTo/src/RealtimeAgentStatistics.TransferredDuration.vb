#Region " Imports "

Imports DevExpress.XtraScheduler
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralFunctions
Imports VellaTo.ProtoBuf

#End Region

Partial Public Class RealtimeAgentStatistics

#Region " Public Methods & Functions "

    ''' <summary>
    ''' Returns the transferred duration of the agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="conversationType">The conversation type to filter for.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan

        ' Every overload here fills the seven slots of the full call in one fixed order:
        ' timeStamp, agent, conversationType, skill, language, lower, upper. Any filter the caller
        ' leaves out gets Nothing, ConversationType.Undefined, 0 or Integer.MaxValue. Adding a new
        ' overload means putting the caller's values in their matching slots and leaving the
        ' others at these values.
        Return TransferredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific skill.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan

        ' ConversationType.Undefined is what goes in the type slot when no type is given. So this
        ' call sends the same seven values as TransferredDuration(timeStamp,
        ' ConversationType.Undefined, skill).
        Return TransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration of a specific language.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan

        ' The result equals TransferredDuration(timeStamp, ConversationType.Undefined, language),
        ' because both send identical arguments.
        Return TransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type to filter for.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan

        ' Each overload without an upper bound sends Integer.MaxValue. This one therefore equals
        ' TransferredDuration(timeStamp, agent, conversationType, Integer.MaxValue).
        Return TransferredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan

        ' This overload and the ConversationType one above differ only in the type of the third
        ' argument. A bare Nothing literal in that position can match both and make the call
        ' ambiguous, so pass a typed value or variable.
        Return TransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan

        ' In every public signature skill comes before language, the same order as the full call.
        ' The two values are passed straight through and never swapped.
        Return TransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan

        ' The skill slot stays Nothing while the language goes in the fifth slot. Only agent and
        ' language narrow the result here.
        Return TransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type to filter for.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType,
                                        skill As Struct_Skill) As TimeSpan

        ' The language slot is Nothing and the range is 0 to Integer.MaxValue. The result equals
        ' TransferredDuration(timeStamp, agent, conversationType, skill, Integer.MaxValue).
        Return TransferredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type to filter for.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType,
                                        language As Struct_Language) As TimeSpan

        ' The result equals TransferredDuration(timeStamp, agent, conversationType, language,
        ' Integer.MaxValue).
        Return TransferredDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific skill.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="conversationType">The conversation type to filter for.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

        ' The agent slot is Nothing, so the total is not limited to one agent.
        Return TransferredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific skill.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="conversationType">The conversation type to filter for.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType,
                                        skill As Struct_Skill, language As Struct_Language) As TimeSpan

        ' Four filters are set here and only the agent is left out. Passing Nothing as the agent
        ' of a full-argument call gives the same result.
        Return TransferredDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration of a specific language.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="conversationType">The conversation type to filter for.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan

        ' The agent and skill slots are both Nothing.
        Return TransferredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration of a specific language and skill.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan

        ' The result equals TransferredDuration(timeStamp, ConversationType.Undefined, skill,
        ' language).
        Return TransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type to filter for.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan

        ' Overloads without a time stamp pass Nothing in its slot. This is the same as a caller
        ' passing Nothing to a time-stamp overload. For example, this call equals
        ' TransferredDuration(Nothing, agent, conversationType).
        Return TransferredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan

        ' The time stamp and type slots are both at their left-out values, so only agent and skill
        ' are applied.
        Return TransferredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan

        ' The result equals TransferredDuration(agent, ConversationType.Undefined, language).
        Return TransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan

        ' The result equals TransferredDuration(agent, ConversationType.Undefined, skill,
        ' language).
        Return TransferredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration for the agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns></returns>
    Public Function TransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

        ' The language slot is Nothing. The result equals TransferredDuration(agent,
        ' conversationType, skill, Integer.MaxValue).
        Return TransferredDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration for the agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    Public Function TransferredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan

        ' The skill slot is Nothing. The result equals TransferredDuration(agent,
        ' conversationType, language, Integer.MaxValue).
        Return TransferredDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration for the agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns></returns>
    Public Function TransferredDuration(agent As Struct_Agent, conversationType As ConversationType,
                                        skill As Struct_Skill, language As Struct_Language) As TimeSpan

        ' All four dimension filters are set with no time stamp, and the range is fixed at 0 to
        ' Integer.MaxValue.
        Return TransferredDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific conversation type.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan

        ' The time stamp and agent slots are both Nothing, so only type and skill narrow the
        ' total.
        Return TransferredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific conversation type.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan

        ' The result equals TransferredDuration(conversationType, language, Integer.MaxValue).
        Return TransferredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific conversation type.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(conversationType As ConversationType,
                                        skill As Struct_Skill, language As Struct_Language) As TimeSpan

        ' The result equals TransferredDuration(conversationType, skill, language,
        ' Integer.MaxValue).
        Return TransferredDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration of a specific skill and language.
    ''' </summary>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan

        ' The type is Undefined. The result equals TransferredDuration(ConversationType.Undefined,
        ' skill, language).
        Return TransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration of a specific agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent) As TimeSpan

        ' Only the agent slot holds a caller value. The result equals TransferredDuration(agent,
        ' Integer.MaxValue).
        Return TransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific conversation type.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(conversationType As ConversationType) As TimeSpan

        ' Pass a ConversationType value here. A plain Integer argument selects the upper-bound
        ' overload instead, because Integer matches that parameter exactly.
        Return TransferredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration of a specific skill
    ''' </summary>
    ''' <param name="skill">The skill.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(skill As Struct_Skill) As TimeSpan

        ' The result equals TransferredDuration(skill, Integer.MaxValue).
        Return TransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration of a specific language.
    ''' </summary>
    ''' <param name="language">The language.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(language As Struct_Language) As TimeSpan

        ' The result equals TransferredDuration(language, Integer.MaxValue).
        Return TransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Returns the transferred duration of a specific upper limit.
    ''' </summary>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(upper As Integer) As TimeSpan

        ' A lone Integer argument is the upper bound, and the lower bound stays 0.
        ' TransferredDuration(300) covers 0 to 300. An Integer call never lands on the
        ' ConversationType overload, because that parameter needs a conversion and this one does
        ' not.
        Return TransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration of a specific upper limit.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan

        ' The Integer-versus-ConversationType rule applies here too. (timeStamp, n) with an
        ' Integer n sets the upper bound, not a type.
        Return TransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration for the agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan

        ' The bound taken here is the upper one, and lower stays 0. To give only a lower bound,
        ' use the lower/upper overload with Integer.MaxValue as upper.
        Return TransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specific conversation type.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan

        ' Here the type and the upper bound are both set. With two Integer arguments after the
        ' time stamp, the lower/upper overload is chosen instead.
        Return TransferredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration of a specific skill.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan

        ' Skill and upper bound are set; the agent, type and language slots stay at their left-out
        ' values.
        Return TransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration of a specific language.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan

        ' Language and upper bound are set; the skill slot is Nothing.
        Return TransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent,
                                        conversationType As ConversationType, upper As Integer) As TimeSpan

        ' Passing Integer.MaxValue as upper gives the same result as the overload without an upper
        ' bound.
        Return TransferredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent,
                                        skill As Struct_Skill, upper As Integer) As TimeSpan

        ' The type is Undefined and the language is Nothing. The range is 0 to upper.
        Return TransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent,
                                       skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        ' Every filter except type and lower bound is set. Undefined fills the type slot.
        Return TransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent,
                                        language As Struct_Language, upper As Integer) As TimeSpan

        ' The skill slot is Nothing while the language is passed through.
        Return TransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType,
                                        skill As Struct_Skill, upper As Integer) As TimeSpan

        ' The language slot is Nothing. The result equals TransferredDuration(timeStamp, agent,
        ' conversationType, skill, 0, upper).
        Return TransferredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType,
                                        language As Struct_Language, upper As Integer) As TimeSpan

        ' The skill slot is Nothing. The result equals TransferredDuration(timeStamp, agent,
        ' conversationType, language, 0, upper).
        Return TransferredDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp,
                                        conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan

        ' No agent is given, so its slot is Nothing; the lower bound stays 0.
        Return TransferredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill,
                                        language As Struct_Language, upper As Integer) As TimeSpan

        ' Only agent and lower bound are left out. The result equals
        ' TransferredDuration(timeStamp, conversationType, skill, language, 0, upper).
        Return TransferredDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType,
                                        language As Struct_Language, upper As Integer) As TimeSpan

        ' The agent and skill slots are Nothing.
        Return TransferredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill,
                                        language As Struct_Language, upper As Integer) As TimeSpan

        ' The type is Undefined. The result equals TransferredDuration(timeStamp, skill, language,
        ' 0, upper).
        Return TransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan

        ' The time stamp slot is Nothing. An Integer in the second position selects the
        ' agent/lower/upper overloads only when a third Integer follows.
        Return TransferredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan

        ' The type is Undefined, and the time stamp and language slots are Nothing.
        Return TransferredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan

        ' The skill slot is Nothing, so only agent, language and upper bound narrow the total.
        Return TransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        ' The result equals TransferredDuration(agent, skill, language, 0, upper).
        Return TransferredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, conversationType As ConversationType,
                                        skill As Struct_Skill, upper As Integer) As TimeSpan

        ' The language slot is Nothing. The result equals TransferredDuration(agent,
        ' conversationType, skill, Integer.MaxValue) when upper is Integer.MaxValue.
        Return TransferredDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, conversationType As ConversationType,
                                        language As Struct_Language, upper As Integer) As TimeSpan

        ' The skill slot is Nothing; the range is 0 to upper.
        Return TransferredDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, conversationType As ConversationType,
                                       skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        ' Everything except the time stamp and lower bound comes from the caller.
        Return TransferredDuration(Nothing, agent, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan

        ' The time stamp and agent slots are Nothing.
        Return TransferredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan

        ' The skill slot is also Nothing, leaving type, language and upper.
        Return TransferredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        ' The type, skill, language and upper bound pass through unchanged.
        Return TransferredDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan

        ' The type is Undefined, with no time stamp and no agent.
        Return TransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, upper As Integer) As TimeSpan

        ' An Integer after the agent is read as the upper bound. TransferredDuration(agent, 600)
        ' covers 0 to 600.
        Return TransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(conversationType As ConversationType, upper As Integer) As TimeSpan

        ' The first argument must be a ConversationType value. Two Integers select the lower/upper
        ' overload and turn the call into a range.
        Return TransferredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="skill">The skill.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(skill As Struct_Skill, upper As Integer) As TimeSpan

        ' The upper bound applies to the skill-filtered total; the lower bound is fixed at 0.
        Return TransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="language">The language.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(language As Struct_Language, upper As Integer) As TimeSpan

        ' The upper bound applies to the language-filtered total; the lower bound is fixed at 0.
        Return TransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(lower As Integer, upper As Integer) As TimeSpan

        ' Two Integer arguments always reach this overload, not (conversationType, upper).
        ' TransferredDuration(60, 120) is the range 60 to 120. To set only a lower bound, pass
        ' Integer.MaxValue as upper, the value used when upper is left out.
        Return TransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan

        ' (timeStamp, a, b) with two Integers selects this range overload rather than (timeStamp,
        ' conversationType, upper). Pass a typed ConversationType to get the type filter.
        Return TransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan

        ' An explicit lower of 0 gives the same result as the (timeStamp, agent, upper) overload.
        Return TransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

        ' The agent, skill and language slots are Nothing, and both bounds come from the caller.
        Return TransferredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        ' The type is Undefined, and the agent and language slots are Nothing.
        Return TransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        ' The type is Undefined, and the agent and skill slots are Nothing.
        Return TransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

        ' Skill and language are both Nothing.
        Return TransferredDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        ' The type is Undefined and the language is Nothing. Both bounds are the caller's.
        Return TransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        ' Only the type is left out here, so this is the widest overload without a conversation
        ' type.
        Return TransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        ' The skill slot is Nothing, and the type is Undefined.
        Return TransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        ' The language slot is Nothing. Apart from that, every filter comes from the caller.
        Return TransferredDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        ' The skill slot is Nothing. Apart from that, every filter comes from the caller.
        Return TransferredDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        ' The agent and language slots are Nothing.
        Return TransferredDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        ' Only the agent is left out. Nothing in its slot means no single agent is picked.
        Return TransferredDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        ' The agent and skill slots are Nothing.
        Return TransferredDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration.
    ''' </summary>
    ''' <param name="timeStamp">The TimeStamp object.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        ' The type is Undefined and there is no agent.
        Return TransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

        ' The time stamp slot is Nothing. Both bounds and the type come from the caller.
        Return TransferredDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        ' The time stamp and language slots are Nothing, and the type is Undefined.
        Return TransferredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        ' The time stamp and skill slots are Nothing, and the type is Undefined.
        Return TransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the transferred duration from a specifiec agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <param name="lower">The lower limit.</param>
    ''' <param name="upper">The upper limit.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        ' The time stamp slot is Nothing and the type is Undefined. Agent, skill, language and
        ' both bounds are passed through.
        Return TransferredDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

#End Region

End Class
